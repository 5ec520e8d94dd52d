/*
 * Renders the label demo page with a view model whose label carries fixed text set in the
 * controller.
 */
using Milerel.Web.Models.TestGenerated.DemoLabel01;
using System.Web.Mvc;



namespace Milerel.Web.Controllers.TestGenerated.Base
{
    [RoutePrefix("DemoLabel01")]
    public class DemoLabel01Controller : BaseGenController
    {
        [Route("Index")]
        public virtual ActionResult Index()
        {
            var next = new MainViewModel();
            next.LabelInfo = new LabelInfoVm
                             {
                                 Text = "something for this label",
                             };
            return View(next);
        }

    }
}
