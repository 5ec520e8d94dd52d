/*
 * One associate row: the related customer's key pair, both held as strings here, with the name and
 * age as text.
 */
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.Community.CRM360
{
    [Serializable]
    public class SummaryAssociatesItemViewModel : BaseViewModel
    {
        public string MasterCustomerId { get; set; }

        public string SubCustomerId { get; set; }

        public string RelatedCustomer { get; set; }

        public string Age { get; set; }
    }
}
