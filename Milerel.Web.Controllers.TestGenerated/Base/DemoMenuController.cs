/*
 * Renders the menu demo page with an empty main view model; it declares no route attributes.
 */
using Milerel.Web.Models.TestGenerated.DemoMenu;

using System.Web.Mvc;

namespace Milerel.Web.Controllers.TestGenerated.Base
{
    public class DemoMenuController : BaseGenController
    {
        public virtual ActionResult Index()
        {
            return View(new MainViewModel());
        }
    }
}
