/*
 * Renders the horizontal rule and line break demo page with an empty main view model.
 */
using System.Web.Mvc;

using Milerel.Web.Models.TestGenerated.DemoHrAndBr;

namespace Milerel.Web.Controllers.TestGenerated.Base
{
    [RoutePrefix("DemoForHrAndBr")]
    public class DemoForHrAndBrController : BaseGenController
    {
        [Route("Index")]
        public virtual ActionResult Index()
        {
            var next = new MainViewModel();

            return View(next);
        }
    }
}
