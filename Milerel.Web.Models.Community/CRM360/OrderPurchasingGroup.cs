/*
 * One purchasing group row for a customer: the master and sub customer keys, an active flag,
 * effective dates already formatted as strings, a name and the group code.
 */
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.Community.CRM360
{
    [Serializable]
    public class OrderPurchasingGroup : BaseViewModel
    {
        public string MasterCustomerId { get; set; }

        public int SubCustomerId { get; set; }

        public bool ActiveFlag { get; set; }

        public string EffectiveBeginDateString { get; set; }

        public string EffectiveEndDateString { get; set; }

        public string LastFirstName { get; set; }

        public string PurchasingGroup { get; set; }

        public string ObjectID { get; set; }
    }
}
