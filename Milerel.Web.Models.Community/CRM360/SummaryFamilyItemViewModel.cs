/*
 * One family row: the related customer's key pair as strings, the role, the related customer and
 * how they are related.
 */
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.Community.CRM360
{
    [Serializable]
    public class SummaryFamilyItemViewModel : BaseViewModel
    {
        public string MasterCustomerId { get; set; }

        public string SubCustomerId { get; set; }

        public string Role { get; set; }

        public string RelatedCustomer { get; set; }

        public string RelatedAs { get; set; }


    }
}
