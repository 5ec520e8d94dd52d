/*
 * An empty view model whose only members are inherited from the CRM360 ModuleContext.
 */
using Milerel.Web.Models.Generated.CRM360.Contexts;

namespace Milerel.Web.Models.Generated.CRM360
{
    public class AddressValidationViewModel : ModuleContext
    {
    }
}
