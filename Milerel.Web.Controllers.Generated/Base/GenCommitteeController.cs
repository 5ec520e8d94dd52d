/*
 * Serves the committee module's full page and partial views. Each action takes the committee
 * repository from the base controller and asks it for the view model behind a view path. Paths
 * arrive in URLs with dashes and are turned into dotted view-model paths, with a fixed default
 * when the path is missing. The primary contact edit flow runs from CommittePrimaryContactEdit,
 * through SaveAndLoadChooser for lookups, to UpdatePrimaryContact, which returns the edit form, a
 * responses dialog or nothing, depending on the issues found.
 */
using System.Web.Mvc;

using RouteAttributes = System.Web.Mvc.RouteAttribute;
using MilerelCommittee = Milerel.Web.Models.Generated.Committee;
using HttpGetAttribute = System.Web.Mvc.HttpGetAttribute;
using HttpPostAttribute = System.Web.Mvc.HttpPostAttribute;
using FiltersAttributes = Milerel.Owin.Security.MixedAuth.FilterAttributes;

using System;
using System.Linq;
using System.Web;

using Milerel.Web.Common;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.Web.Controllers.Shared;
using Milerel.Web.Models.Generated.Committee;
using Milerel.Web.Common.Models;

using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Models.Generated.Committee.Contexts;

namespace Milerel.Web.Controllers.Generated.Base
{
	[RoutePrefixAttribute("GenCommittee")]
	[RouteAttributes("{action=index}")]
	[AuthorizeAttribute]
	public class GenCommitteeController : BaseGenController
	{
        #region Actions

        [RouteAttributes("Index")]
        public virtual ActionResult Index(ModuleContext contextData)
        {
            //Get the Repository
            var repository = Repository as ICommitteeRepository;

            // The full page combines the home view and the search box; only the home view gets the
            // true flag and a fresh HomeViewModel.
            var mainViewModel = new MainViewModel();

            mainViewModel.HomeView = repository.GetHomeViewModel("HomeView", true, new HomeViewModel(), null);
            mainViewModel.SearchBoxView = repository.GetSearchBoxViewModel("SearchBoxView", false);

            return View(mainViewModel);
        }
		
        [RouteAttributes("Detail/{vmPath}")]
        [HttpPostAttribute]
		public ActionResult Detail(string vmPath, ModuleContext contextData)
		{
			//Get the Repository
			var repository = Repository as ICommitteeRepository;

			// Dashes in the route segment stand for dots, so "DetailView-Contacts" becomes
			// "DetailView.Contacts"; an empty segment falls back to "DetailView".
			var viewModel = repository.GetDetailViewModel(string.IsNullOrEmpty(vmPath) ? "DetailView" : vmPath.Replace("-","."), false, contextData);

			return PartialView(viewModel);
		}

        [RouteAttributes("Home/{vmPath}")]
        public virtual ActionResult Home(string context, ModuleContext contextData)
        {
            //Get the Repository
            var repository = Repository as ICommitteeRepository;

            // The view model always comes from the fixed HomeView path, whatever value is in the
            // route.
            var viewModel = repository.GetHomeViewModel("HomeView", true, new HomeViewModel(), null);

            return PartialView(viewModel);
        }
		
        [RouteAttributes("Summary/{context}")]
        public virtual ActionResult Summary(string context, ModuleContext contextData)
        {
            //Get the Repository
            var repository = Repository as ICommitteeRepository;

            // No repository data is loaded here; the partial only receives the normalized path,
            // which defaults to SummaryView.
            var viewModel = new SummaryViewModel();
            viewModel.VmPath = string.IsNullOrEmpty(context) ? "SummaryView" : context.Replace("-",".");

            return PartialView(viewModel);
        }

        [RouteAttributes("CommitteeSummary/{vmPath}")]
        public virtual ActionResult CommitteeSummary(string vmPath, ModuleContext contextData)
		{
			//Get the Repository
			var repository = Repository as ICommitteeRepository;

			var viewModel = repository.GetCommitteeSummaryViewModel(string.IsNullOrEmpty(vmPath) ? "CommitteeSummaryView" : vmPath.Replace("-","."), false, contextData);

			return PartialView(viewModel);
		}

        [RouteAttributes("CommittePrimaryContactEdit/{vmPath}")]
        public virtual ActionResult CommittePrimaryContactEdit(string vmPath, CommitteePrimaryContactViewModel contextData)
        {
            //Get the Repository
            var repository = Repository as ICommitteeRepository;

            // The posted contact data is passed through as context, with the true flag, when the
            // edit form is built.
            var viewModel = repository.GetCommitteePrimaryContactViewModel(string.IsNullOrEmpty(vmPath) ? "CommittePrimaryContactEditView" : vmPath.Replace("-","."), true, contextData);

            return PartialView(viewModel);
        }

        [RouteAttributes("SaveAndLoadChooser/{vmPath}")]
        public virtual ActionResult SaveAndLoadChooser(string vmPath, CommitteePrimaryContactViewModel contextData)
        {
            //Get the Repository
            var repository = Repository as ICommitteeRepository;

            var viewModel = repository.SaveAndLoadChooser(vmPath, true, contextData);

            ActionResult actionResult = null;
            // The posted form picks the chooser through RedirectToChooser. Only
            // "GenericLookUpControl" is handled, rendering its partial with the nested lookup view
            // model; any other value returns the null result.
            switch(contextData.RedirectToChooser)
            {
                case "GenericLookUpControl":
                    actionResult = PartialView("Chooser/GenericLookUpControl", viewModel.GenericLookUpViewModel);
                    break;
            }

            return actionResult;
        }
		
        [RouteAttributes("UpdatePrimaryContact/{vmPath}")]
        public virtual ActionResult UpdatePrimaryContact(string vmPath, CommitteePrimaryContactViewModel contextData)
        {
            //Get the Repository
            var repository = Repository as ICommitteeRepository;

            var viewModel = repository.UpdatePrimaryContact(string.IsNullOrEmpty(vmPath) ? "CommittePrimaryContactEditView" : vmPath.Replace("-","."), true, contextData);

            // Errors send the edit view back
            if (viewModel.ErrorIssues.Any()) {
                // Error issues take precedence over question issues: the path is normalized again
                // and the edit form is re-rendered from the returned model.
                viewModel.VmPath = viewModel.VmPath.Replace("-",".");
                return PartialView("CommittePrimaryContactEdit", viewModel);
            }

            // Questions open the shared responses dialog
            if (viewModel.QuestionIssues.Any()) {
                // Questions are answered in a responses container nested under the edit path, so
                // vmPath "Committee-Edit" gives "Committee.Edit.ResponsesContainer".
                var containersPath = vmPath.Replace("-",".") + ".ResponsesContainer";
                var responsesContainerVM = new ResponsesContainerViewModel();

                responsesContainerVM.Issues = viewModel.Issues;

                // Save and cancel event names are that container path plus a trailing dot, for
                // example "Committee.Edit.ResponsesContainer.".
                responsesContainerVM.SaveEventName = containersPath + ".";
                responsesContainerVM.CancelEventName = containersPath + ".";

                // The GUID links the answers back to the business view model that raised the
                // questions.
                responsesContainerVM.BusinessViewModelGuid = viewModel.ViewModelGuid;
                responsesContainerVM.Issues = viewModel.Issues;

                responsesContainerVM.VmPath = vmPath.Replace("-",".");

                return PartialView("ValidationIssues/ResponsesContainer", responsesContainerVM);
            }

            // With no errors or questions, the update has nothing to show, so an empty response is
            // returned.
            return new EmptyResult();
        }
		
        #endregion
	}
}
