/*
 * Builds the DemoApi01 index page. The page's parent section and its first partial section both
 * carry the master customer id read from the query string, so the partial works in the parent's
 * customer context.
 */
using Milerel.Web.Controllers.TestGenerated.Base.DataService;
using Milerel.Web.Models.TestGenerated.DemoApi01;

using Milerel.Web.Repositories.TestGenerated.Interfaces;

using System.Web.Mvc;

namespace Milerel.Web.Controllers.TestGenerated.Base
{
    [RoutePrefix("DemoApi01")]
    public class DemoApi01Controller : DemoApi01
    {
        [Route("Index")]
        public virtual ActionResult Index()
        {
            var repository = Repository as IDemoApi01Repository;
            var next = new MainViewModel();

            // Both sub-models must exist before the next two lines write into their properties.
            next.ParentInfo = new ParentInfoVm();
            next.PartialInfo1 = new SomePartialInfoVm();

            // When the request has no mcid parameter, the query string lookup gives null, so both
            // ids are null.
            next.ParentInfo.ParentMasterCustomerId = Request.QueryString["mcid"];//Setting the value for the parent from Query String
            next.PartialInfo1.ContextMasterCustomerId = next.ParentInfo.ParentMasterCustomerId;//Setting the value as a parent value.

            return View(next);
        }

    }
}
