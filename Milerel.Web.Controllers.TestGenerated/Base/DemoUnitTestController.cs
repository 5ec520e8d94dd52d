// This is generated code. Don't modify. 
using System.Web.Mvc;
using Milerel.Web.Common.Models;
using models = Milerel.Web.Models.TestGenerated.DemoUnitTest;


namespace Milerel.Web.Controllers.TestGenerated.Base
{
    [RoutePrefix("DemoUnitTest")]
    public  class DemoUnitTestController: BaseGenController
    {


        /// <summary>
        /// Each action declares its own route, so a request to it picks one action by route alone.
        /// </summary>
        [Route("Redirection")]
        public virtual RedirectResult Redirect()
        {
            // This resolves to the base Controller.Redirect(string) overload, not to this
            // parameterless action, so there is no recursion.
            return Redirect("~/Test/Redirect");
        }

        [Route("UnAuthorizedCall")]
        public virtual ActionResult UnAuthorizedCall()
        {
            // Produces an HTTP 401 status.
            return new HttpUnauthorizedResult();
        }

        [Route("DataReturnedAsJson")]
        public virtual ActionResult DataReturnedAsJson()
        {
            var uvm = new models.UnitTestViewModel() { Testproperty1= 1, Testproperty2="property2" };
            
                                                         
            // With the default JsonRequestBehavior, MVC refuses to send this result for a GET
            // request and throws instead, so only non-GET requests get the JSON.
            return Json(uvm);
        }

        [Route("PartialView")]
        public virtual ActionResult GetPartialView()
        {

            // The model is an anonymous object with a single property named model.
            return PartialView("TestPartialView", new { model = "test data"});

        }

        [Route("Index")]
        public virtual ViewResult Index()
        {
            var uvm = new models.UnitTestViewModel() { Testproperty1 = 1, Testproperty2 = "property2" };
            
                                                         
            // Renders the view named CustomerHome rather than one named after the action.
            return View("CustomerHome", uvm);
        }

    }
}
