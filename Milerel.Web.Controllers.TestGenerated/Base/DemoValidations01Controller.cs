/*
 * Serves the first validation demo. Index wraps the repository's home model in a full-page
 * MainViewModel, and the Detail POST returns a partial built from the posted context data.
 */
using System;
using System.Web.Mvc;
using System.Threading;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.Web.Repositories.TestGenerated.Interfaces;
using Milerel.Web.Models.TestGenerated.DemoValidations01;

namespace Milerel.Web.Controllers.TestGenerated.Base
{
    [RoutePrefix("DemoValidations01")]
    public class DemoValidations01Controller : BaseGenController
    {
        [Route("Index")]
        public virtual ActionResult Index()
        {
            var tryCast = Repository as IDemoValidations01Repository;
            {
                var viewParams = new MainViewModel
                {
                    HomeView = tryCast.GetHomeViewModel("HomeView", false)
                };
                return View(viewParams);
            }
        }

        [HttpPost, Route("Detail/{context}")]
        public virtual ActionResult Detail(string context, Models.TestGenerated.DemoValidations01.ModuleContext contextData)
        {
#pragma warning disable S2925 // "Thread.Sleep" should not be used in tests
            // Blocks the request thread for three seconds before answering each Detail post.
            Thread.Sleep(3000);
#pragma warning restore S2925 // "Thread.Sleep" should not be used in tests

            var tryCast = Repository as IDemoValidations01Repository;
            {
                // Null or empty falls back to DetailView; hyphens are not turned into dots here,
                // unlike the other demo controllers.
                context = string.IsNullOrEmpty(context) ? "DetailView" : context;
                var viewParams = tryCast.GetDetailViewModel(context, false, contextData);
                
                return PartialView(viewParams);
            }
        }
    }
}
