// This is generated code. Don't modify. 
using System.Web.Mvc;
using Milerel.Web.Common.Models;
using models = Milerel.Web.Models.TestGenerated.DemoParentViewWithChildView02;


namespace Milerel.Web.Controllers.TestGenerated.Base
{
    [RoutePrefix("DemoParentViewWithChildView02")]
    public  class DemoParentViewWithChildView02Controller: BaseGenController
    {


        [Route("Index")]
        public virtual ActionResult Index()
        {
            // Parent and child models are built in one request, and the child's VmPath
            // "SomePartialInfo" matches the parent property that holds it.
            var mvm = new models.MainViewModel()
            {
                ParentInfo = new models.ParentInfoVm() { Message = "something from parent vm" },
                SomePartialInfo = new models.SomePartialInfoVm() { VmPath = "SomePartialInfo", Message = "something to be in child" }
            };
            
            // Copies the parent message onto the child so the child model carries it on its own.
            mvm.SomePartialInfo.MessageFromParent = mvm.ParentInfo.Message;
            

            
                                                         
            return View(mvm);
        }

    }
}
