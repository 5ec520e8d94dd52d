/*
 * Holds a customer-info section: branch and subsystem lists, the chosen codes, a product id, the
 * customer name and an image URL. Nothing here is initialized.
 */
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class MakeMeMemberCustomerInfoSectionViewModel : BaseViewModel
    {
        /// <summary>
        /// Only BranchList is skipped by serialization; SubsytemList is a plain field and is
        /// serialized.
        /// </summary>
        [NonSerialized]
        public List<LookUpTypeViewModel> BranchList;
        public List<LookUpTypeViewModel> SubsytemList;
        public string ImageUrl { get; set; }
        public string CustomerName { get; set; }
        public string BranchCode { get; set; }
        public long ProductId { get; set; }
        public string SubsytemCode { get; set; }
    }
}
