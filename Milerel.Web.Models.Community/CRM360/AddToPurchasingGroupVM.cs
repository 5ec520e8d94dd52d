/*
 * Holds one purchasing group as a code and its description. AddToPurchasingGroupListVM keeps a
 * list of these.
 */
using Milerel.Web.Models.Generated.CRM360.Contexts;
using System;

namespace Milerel.Web.Models.Community.CRM360
{
    [Serializable]
    public class AddToPurchasingGroupVM : ModuleContext
    {
        public string Description { get; set; }
        public string PurchasingGroup { get; set; }
    }
}
