/*
 * Renders the tab strip demo page, picking a random icon and a random large text on each request.
 */
using Milerel.Web.Models.TestGenerated.DemoTabStrip;
using System.Web.Mvc;

namespace Milerel.Web.Controllers.TestGenerated.Base
{
    public class DemoTabStripController : BaseGenController
    {
        public virtual ActionResult Index()
        {
            var next = new MainViewModel();

            //get random material icon/Large Text
            string[] icons = new string[] { "place", "directions_car", "build", "local_dining", "flag" };
            // A new Random is created for each request. Next(10000) yields 0 to 9999, so the text
            // is e.g. "RN-42". Next(5) indexes the five icons, giving 0 to 4.
            System.Random rnd = new System.Random();

            next.TabStripInfo = new TabStripInfoVm
            {
                Message = "Random Icon and LargeText from the ViewModel",
                LargeText = "RN-" + rnd.Next(10000),
                Icon = icons[rnd.Next(5)]
            };
            return View(next);
        }
    }
}
