/*
 * Concrete GenCRM360 controller that inherits all its behavior from its Base namesake unchanged.
 */
using Milerel.Web.Controllers.Generated.Base;

namespace Milerel.Web.Controllers.Generated
{
    public class GenCRM360Controller : Base.GenCRM360Controller
    {
    }
}
