/*
 * Carries the chosen default bill-to customer: a master ID and int sub ID pair, plus a display
 * label.
 */
using Milerel.Web.Models.Generated.CRM360.Contexts;
using System;

namespace Milerel.Web.Models.Community.CRM360
{
    [Serializable]
    public class ChooseDefaultBillToViewModel : ModuleContext
    {
        public string BillToMasterCustomerId { get; set; }

        public int BillToSubCustomerId { get; set; }

        public string BillToLabelName { get; set; }

    }
}
