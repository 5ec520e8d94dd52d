/*
 * Renders a parent view that holds a child view. The child's model comes from the DemoView01
 * namespace, and the parent copies its own message into that child model.
 */
using Milerel.Web.Models.TestGenerated.DemoParentViewWithChildView01;
using DemoView01 = Milerel.Web.Models.TestGenerated.DemoView01;
using System.Web.Mvc;



namespace Milerel.Web.Controllers.TestGenerated.Base
{
    [RoutePrefix("DemoParentViewWithChildView01")]
    public class DemoParentViewWithChildView01Controller : BaseGenController
    {
        [Route("Index")]
        public virtual ActionResult Index()
        {
            var data = new MainViewModel()
                       {
                           ParentInfo = new ParentInfoVm()
                                        {
                                            Message = "something from parent vm"
                                        },

                           DemoView01Info = new DemoView01.MainViewModel()
                                            {
                                                VmPath = "DemoView01Info",
                                                SomeInfo = new DemoView01.SomeInfoVm()
                                                           {
                                                               Message = "something to be in child"
                                                           }
                                            }
                       };
            // The copy must run after the initializer, because inside it data.ParentInfo cannot
            // yet be read. After this line the child holds "something from parent vm".
            data.DemoView01Info.SomeInfo.MessageFromParent = data.ParentInfo.Message;

            return View(data);
        }
    }
}
