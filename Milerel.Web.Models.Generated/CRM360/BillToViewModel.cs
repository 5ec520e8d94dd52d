/*
 * Identifies a bill-to customer with a master customer id string and an integer sub customer id,
 * on top of ModuleContext.
 */
using Milerel.Web.Models.Generated.CRM360.Contexts;
using System;

namespace Milerel.Web.Models.Generated.CRM360
{
    [Serializable]
    public class BillToViewModel : ModuleContext
    {
        public string BillToMasterCustomerId { get; set; }

        public int BillToSubCustomerId { get; set; }
    }
}
