/*
 * Renders the image demo page with a view model that gives the image source and its alt text.
 */
using Milerel.Web.Models.TestGenerated.DemoImage;

using System.Web.Mvc;

namespace Milerel.Web.Controllers.TestGenerated.Base
{
    [RoutePrefix("DemoImage")]
    public class DemoImageController : BaseGenController
    {
        [Route("Index")]
        public virtual ActionResult Index()
        {
            // Url.Content resolves "~/Icon.png" against the application root, so the path stays
            // right when the site runs under a virtual directory.
            var next = new MainViewModel() { ImageInfo = new ImageInfoVm { Src = Url.Content("~/Icon.png"), Alt="Some Alt text" } };
            return View(next);
        }
    }
}
