/*
 * Declares a view model, a controller and an area registration in the test assembly, so the loader
 * tests can find them by name and register the Sales route.
 */
using System.Web.Mvc;

namespace Milerel.Web.Common.Tests.Layer
{
    // Classes of the test layer that the assembly loaders find.
    public class GenericLookUpViewModel
    {
    }

    public class BranchController : Controller
    {
    }

    public class SalesAreaRegistration : System.Web.Mvc.AreaRegistration
    {
        public override string AreaName { get { return "Sales"; } }

        public override void RegisterArea(AreaRegistrationContext context)
        {
            context.MapRoute("Sales_default", "Sales/{controller}/{action}");
        }
    }
}
