/*
 * Serves the second validation demo, where a contact-tracking record is listed, edited and saved.
 * Index wraps the repository's home model in a full page. The POST actions turn the hyphenated
 * vmPath into a dotted one, fall back to a fixed name when it is empty, and return a partial from
 * the matching repository getter. SaveContactTracking picks what to render from the issues the
 * save reports: errors re-show the edit form, questions show a responses container, and otherwise
 * the response is empty.
 */
using System;
using System.Linq;
using System.Web.Mvc;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.Web.Repositories.TestGenerated.Interfaces;
using Milerel.Web.Models.TestGenerated.DemoValidations02;
using Milerel.Web.Common;
using Milerel.Web.Repositories.Shared;

namespace Milerel.Web.Controllers.TestGenerated.Base
{
    [RoutePrefix("DemoValidations02")]
    public class DemoValidations02Controller : BaseGenController
    {
        [Route("Index")]
        public virtual ActionResult Index()
        {
            var tryCast = Repository as IDemoValidations02Repository;
            {
                var viewParams = new MainViewModel
                {
                    HomeView = tryCast.GetHomeViewModel("HomeView", false)
                };
                return View(viewParams);
            }
        }

        [HttpPost, Route("Detail/{vmPath}")]
        public virtual ActionResult Detail(string vmPath, Models.TestGenerated.DemoValidations02.ModuleContext contextData)
        {
            var tryCast = Repository as IDemoValidations02Repository;
            {
                vmPath = string.IsNullOrEmpty(vmPath) ? "DetailView" : vmPath.Replace("-", ".");
                // Detail passes false as the second argument, while the edit, list and save calls
                // pass true.
                var viewParams = tryCast.GetDetailViewModel(vmPath, false, contextData);
                
                return PartialView(viewParams);
            }
        }

        [HttpPost, Route("EditContactTracking/{vmPath}")]
        public virtual ActionResult EditContactTracking(string vmPath, Models.TestGenerated.DemoValidations02.EditContactTrackingViewModel contextData)
        {
            var tryCast = Repository as IDemoValidations02Repository;
            {
                vmPath = string.IsNullOrEmpty(vmPath) ? "EditContactTracking" : vmPath.Replace("-", ".");
                var viewParams = tryCast.GetEditContactTrackingViewModel(vmPath, true, contextData);

                return PartialView(viewParams);
            }
        }

        [HttpPost, Route("ContactTrackingList/{vmPath}")]
        public virtual ActionResult ContactTrackingList(string vmPath, Models.TestGenerated.DemoValidations02.ModuleContext contextData)
        {
            var tryCast = Repository as IDemoValidations02Repository;
            {
                vmPath = string.IsNullOrEmpty(vmPath) ? "ContactTrackingList" : vmPath.Replace("-", ".");
                var viewParams = tryCast.GetContactTrackingListViewModel(vmPath, true, contextData);

                return PartialView(viewParams);
            }
        }

        [HttpPost, Route("SaveContactTracking/{vmPath}")]
        public virtual ActionResult SaveContactTracking(string vmPath, Models.TestGenerated.DemoValidations02.EditContactTrackingViewModel contextData)
        {
            // EmptyResult is the outcome when the save reports neither error nor question issues.
            var retVal = (ActionResult)new EmptyResult();
            EditContactTrackingViewModel viewParams = null;
            {
                var tryCast = Repository as IDemoValidations02Repository;
                viewParams = tryCast.SaveContactTracking(string.IsNullOrEmpty(vmPath) ? "SaveContactTracking" : vmPath.Replace("-", ".")
                                                            , true
                                                            , contextData);

            }

            // Errors are checked first, so a save with both errors and questions re-shows the edit
            // form and no responses container is built.
            if (viewParams.ErrorIssues.Any())
            {
                // The edit form's path is the caller's path plus .EditContactTracking, so
                // Detail-Edit becomes Detail.Edit.EditContactTracking.
                viewParams.VmPath = vmPath.Replace("-", ".") + ".EditContactTracking";
                retVal = PartialView("EditContactTracking", viewParams);
            }
            else if (viewParams.QuestionIssues.Any())
            {
                var viewParamsPath = vmPath.Replace("-", ".") + ".ResponsesContainer";
                // The container gets its own path and two action paths under it; for Detail-Edit
                // these are Detail.Edit.ResponsesContainer,
                // Detail.Edit.ResponsesContainer.SaveContactTracking and
                // Detail.Edit.ResponsesContainer.ShowEditContactTracking, and the saved model goes
                // with them.
                var responsesContainerParams = new SharedRepository().GetResponsesContainerViewModel(viewParamsPath
                                                                                                    , viewParamsPath + ".SaveContactTracking"
                                                                                                    , viewParamsPath + ".ShowEditContactTracking"
                                                                                                    , viewParams);

                // The partial is looked up by the name ValidationIssues/ResponsesContainer, not by
                // the action name.
                retVal = PartialView("ValidationIssues/ResponsesContainer", responsesContainerParams);
            }

            return retVal;
        }
    }
}
