/*
 * Renders the panel demo page with a default main view model and sets no properties on it.
 */
using Milerel.Web.Models.TestGenerated.DemoPanel;

using System.Web.Mvc;

namespace Milerel.Web.Controllers.TestGenerated.Base
{
    [RoutePrefix("DemoPanel")]
    public class DemoPanelController : BaseGenController
    {
        [Route("Index")]
        public virtual ActionResult Index()
        {
            var next = new MainViewModel();
            return View(next);
        }
    }
}
