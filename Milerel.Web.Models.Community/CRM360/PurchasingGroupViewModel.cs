/*
 * Lists a customer's purchasing groups, with flags for whether more exist and whether to hide the
 * active member column. The list starts null.
 */
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Community.CRM360
{
    [Serializable]
    public class PurchasingGroupViewModel : BaseViewModel
    {
        public List<OrderPurchasingGroup> PurchasingGroups { get; set; }

        public bool HasMorePurchasingGroup { get; set; }

        public bool HideActiveMemberCol { get; set; }
    }
}
