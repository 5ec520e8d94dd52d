/*
 * Renders a hyperlink demo page whose link, built from the view model, leads to a second page of
 * the same controller.
 */
using Milerel.Web.Models.TestGenerated.DemoHyperlink;

using System.Web.Mvc;

namespace Milerel.Web.Controllers.TestGenerated.Base
{
    [RoutePrefix("DemoHyperlink")]
    public class DemoHyperlinkController : BaseGenController
    {
        [Route("Index")]
        public virtual ActionResult Index()
        {
            // Url.Action with only an action name resolves to IndexTarget on this same controller.
            var next = new MainViewModel() { HyperlinkInfo = new HyperlinkInfoVm { Text = "Click here (VM)", Href = Url.Action("IndexTarget") } };
            return View(next);
        }

        [Route("IndexTarget")]
        public virtual ActionResult IndexTarget()
        {
            var next = new MainViewModel();
            return View(next);
        }
    }
}
