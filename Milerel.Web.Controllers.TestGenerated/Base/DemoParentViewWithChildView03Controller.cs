// This is generated code. Don't modify. 
using System.Web.Mvc;
using Milerel.Web.Common.Models;
using models = Milerel.Web.Models.TestGenerated.DemoParentViewWithChildView03;


namespace Milerel.Web.Controllers.TestGenerated.Base
{
    [RoutePrefix("DemoParentViewWithChildView03")]
    public  class DemoParentViewWithChildView03Controller: BaseGenController
    {


        [Route("Index")]
        public virtual ActionResult Index()
        {
            var mvm = new models.MainViewModel()
            {
                ParentInfo = new models.ParentInfoVm() { Message = "something from parent vm" }
            };
           
            // Saving the model through PersistedViewModel lets GetSomePartial, a later request,
            // read ParentInfo back.
            PersistedViewModel = mvm;
                                                         
            return View(mvm);
        }

        [Route("GetSomePartial")]
        public virtual ActionResult GetSomePartial()
        {
            // Blocks the request thread for 5000 ms before building the child.
            System.Threading.Thread.Sleep(5000);
            // Falls back to an empty MainViewModel when nothing was persisted, for example when
            // GetSomePartial is requested before Index.
            var mvm = (models.MainViewModel)(PersistedViewModel ?? new models.MainViewModel() );

            // The child is created only on the first call; later calls reuse it and overwrite its
            // messages.
            if (mvm.SomePartialInfo == null)
            {
                mvm.SomePartialInfo = new models.SomePartialInfoVm() { VmPath = "SomePartialInfo" };
            }
            
            mvm.SomePartialInfo.Message = "something to be in child";
            mvm.SomePartialInfo.MessageFromParent = mvm.ParentInfo.Message;
            // Writing back keeps the child for the next call.
            PersistedViewModel = mvm;
                                                                                          
            // Only the child model goes to the partial view, found by its explicit path.
            return PartialView("~/Views/DemoParentViewWithChildView03/SomePartial.cshtml",mvm.SomePartialInfo);
        }

    }
}
