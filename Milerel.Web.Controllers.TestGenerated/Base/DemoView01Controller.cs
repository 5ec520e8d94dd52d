// This is generated code. Don't modify. 
using System.Web.Mvc;
using Milerel.Web.Common.Models;
using models = Milerel.Web.Models.TestGenerated.DemoView01;


namespace Milerel.Web.Controllers.TestGenerated.Base
{
    [RoutePrefix("DemoView01")]
    public  class DemoView01Controller: BaseGenController
    {


        [Route("Index")]
        public virtual ActionResult Index()
        {
            // Builds a model whose only set value is SomeInfo.Message; no session or
            // PersistedViewModel state is read or written.
            var mvm = new models.MainViewModel()
            {
                SomeInfo = new models.SomeInfoVm() { Message = "something from vm" }
            };
            
                                                         
            // By MVC convention, View(mvm) renders the view matching the action name, Index.
            return View(mvm);
        }

    }
}
