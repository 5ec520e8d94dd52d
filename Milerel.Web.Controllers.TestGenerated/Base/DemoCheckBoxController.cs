/*
 * Renders the check-box demo page with a view model whose check box has fixed text and starts
 * unchecked.
 */
using Milerel.Web.Models.TestGenerated.DemoCheckBox;

using System.Web.Mvc;


namespace Milerel.Web.Controllers.TestGenerated.Base
{
    [RoutePrefix("DemoCheckBox")]
    public class DemoCheckBoxController : BaseGenController
    {
        [Route("Index")]
        public virtual ActionResult Index()
        {
            var next = new MainViewModel() { CheckBoxInfo = new CheckBoxInfoVm { Text = "CheckBox Text from VM", Checked = false } };
            return View(next);
        }
    }
}
