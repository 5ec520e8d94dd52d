/*
 * A product group view holding the product's id, description, parent and code. Its registrants are
 * ViewGroupRegistrantListViewModel entries, and the list stays null until it is set.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class ViewGroupVM : BaseSharedViewModel
    {
        public long ProductId { get; set; }
        public string Description { get; set; }
        public string ParentProduct { get; set; }
        public string ProductCode { get; set; }
        public List<ViewGroupRegistrantListViewModel> GroupRegistrants { get; set; }
    }
}
