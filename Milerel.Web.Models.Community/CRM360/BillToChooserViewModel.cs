/*
 * Wraps a GenericLookUpViewModel for choosing a bill-to party. The constructor creates it, so it
 * is not null unless a caller sets it to null.
 */
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Generated.CRM360.Contexts;

namespace Milerel.Web.Models.Community.CRM360
{
   public class BillToChooserViewModel : ModuleContext
    {
        public BillToChooserViewModel()
        {
            GenericLookUpViewModel = new GenericLookUpViewModel();
        }

        public GenericLookUpViewModel GenericLookUpViewModel { get; set; }
    }
}
