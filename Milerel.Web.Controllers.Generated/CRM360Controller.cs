/*
 * Concrete CRM360 controller that inherits all its behavior from its Base namesake unchanged.
 */
using Milerel.Web.Controllers.Generated.Base;

namespace Milerel.Web.Controllers.Generated
{
    public class CRM360Controller : Base.CRM360Controller
    {
    }
}
