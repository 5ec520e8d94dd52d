/*
 * Serves the Committee screens as MVC actions. Each action takes the ICommitteeRepository from the
 * base controller, asks it for a view model named by a view-model path, and renders that model,
 * mostly as a partial view for in-page loading. A dashed path from the URL is turned into a dotted
 * path, and an empty one falls back to a fixed default. UpdatePrimaryContact sorts the
 * repository's validation issues: errors go back to the edit form, and questions go to the shared
 * responses dialog, whose save and cancel event names end in this controller's action names.
 */
using System.Web.Mvc;

using RouteAttributes = System.Web.Mvc.RouteAttribute;
using MilerelCommittee = Milerel.Web.Models.Generated.Committee;
using HttpGetAttribute = System.Web.Mvc.HttpGetAttribute;
using HttpPostAttribute = System.Web.Mvc.HttpPostAttribute;
using FiltersAttributes = Milerel.Owin.Security.MixedAuth.FilterAttributes;
using PermissionType = Milerel.Owin.Security.MixedAuth.PermissionType;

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
	/// <summary>
	/// Every route below is prefixed with "Committee". The class-level [Authorize] requires an
	/// authenticated user for every action, on top of any per-action AuthorizedAction filter.
	/// </summary>
	[RoutePrefixAttribute("Committee")]
	[RouteAttributes("{action=index}")]
	[AuthorizeAttribute]
	public class CommitteeController : BaseGenController
	{
        #region Actions
        /// <summary>
        /// Each action reads Repository from BaseGenController through an as-cast to
        /// ICommitteeRepository. If the base supplies any other type, the cast yields null and the
        /// first repository call throws.
        /// </summary>
        [FiltersAttributes.AuthorizedAction("Home", PermissionType.Read)]
        [RouteAttributes("Index")]
		public virtual ActionResult Index(ModuleContext contextData)
		{
            //Get the Repository
			var repository = Repository as ICommitteeRepository;

		    // The full page is built from two child view models, and the home view starts from a
		    // fresh HomeViewModel. This is the only action here that renders a full View rather
		    // than a partial.
		    var mainViewModel = new MainViewModel();

            mainViewModel.HomeView = repository.GetHomeViewModel("HomeView", true, new HomeViewModel(), null);
            mainViewModel.SearchBoxView = repository.GetSearchBoxViewModel("SearchBoxView", false);

            return View(mainViewModel);
		}
		
        [FiltersAttributes.AuthorizedAction("Home", PermissionType.Read)]
        [RouteAttributes("Home")]
		public virtual ActionResult Home(string vmPath, HomeViewModel contextData)
		{
            //Get the Repository
			var repository = Repository as ICommitteeRepository;

            // Dashes from the URL segment are turned back into dots, e.g. "Committee-HomeView"
            // becomes "Committee.HomeView". A missing or empty path falls back to "HomeView".
            var viewModel = repository.GetHomeViewModel(string.IsNullOrEmpty(vmPath) ? "HomeView" : vmPath.Replace("-","."), true, contextData, null);

            return PartialView(viewModel);
		}
		
        /// <summary>
        /// Detail alone is restricted to POST. The other actions in this controller accept any
        /// verb.
        /// </summary>
        [FiltersAttributes.AuthorizedAction("Detail", PermissionType.Read)]
        [RouteAttributes("Detail/{vmPath}")]
        [HttpPostAttribute]
		public ActionResult Detail(string vmPath, ModuleContext contextData)
		{
			//Get the Repository
			var repository = Repository as ICommitteeRepository;
			
			var viewModel = repository.GetDetailViewModel(string.IsNullOrEmpty(vmPath) ? "DetailView" : vmPath.Replace("-","."), false, contextData);

			return PartialView(viewModel);
		}
		
		
	    
        [FiltersAttributes.AuthorizedAction("Summary", PermissionType.Read)]
        [RouteAttributes("CommitteeSummary/{vmPath}")]
        public virtual ActionResult CommitteeSummary(string vmPath, ModuleContext contextData)
		{
			//Get the Repository
			var repository = Repository as ICommitteeRepository;
	
			var viewModel = repository.GetCommitteeSummaryViewModel(string.IsNullOrEmpty(vmPath) ? "CommitteeSummaryView" : vmPath.Replace("-","."), false, contextData);

			return PartialView(viewModel);
		}
		
  
		[FiltersAttributes.AuthorizedAction("CommittePrimaryContact", PermissionType.Read)]
        [RouteAttributes("CommittePrimaryContactEdit/{vmPath}")]
        public virtual ActionResult CommittePrimaryContactEdit(string vmPath, CommitteePrimaryContactViewModel contextData)
		{
			//Get the Repository
			var repository = Repository as ICommitteeRepository;
			
			var viewModel = repository.GetCommitteePrimaryContactViewModel(string.IsNullOrEmpty(vmPath) ? "CommittePrimaryContactEditView" : vmPath.Replace("-","."), true, contextData);

			return PartialView(viewModel);
		}
		

        [FiltersAttributes.AuthorizedAction("CommittePrimaryContact", PermissionType.Write)]
        [RouteAttributes("SaveAndLoadChooser/{vmPath}")]
        public virtual ActionResult SaveAndLoadChooser(string vmPath, CommitteePrimaryContactViewModel contextData)
		{
			//Get the Repository
			var repository = Repository as ICommitteeRepository;

			// Unlike the other actions, the raw vmPath goes to the repository with no default and
			// no dash conversion. The view is then picked by contextData.RedirectToChooser, and
			// the "GenericLookUpControl" case renders the lookup model that the repository
			// attached.
			var viewModel = repository.SaveAndLoadChooser(vmPath, true, contextData);
		
			ActionResult actionResult = null;
			switch(contextData.RedirectToChooser)
			{
				case "GenericLookUpControl":
					actionResult = PartialView("Chooser/GenericLookUpControl", viewModel.GenericLookUpViewModel);
					break;
		}
			
			return actionResult;
		}
		
	
		[FiltersAttributes.AuthorizedAction("CommittePrimaryContact", PermissionType.Write)]
        [RouteAttributes("UpdatePrimaryContact/{vmPath}")]
        public virtual ActionResult UpdatePrimaryContact(string vmPath, CommitteePrimaryContactViewModel contextData)
		{
			//Get the Repository
			var repository = Repository as ICommitteeRepository;

			var viewModel = repository.UpdatePrimaryContact(string.IsNullOrEmpty(vmPath) ? "CommittePrimaryContactEditView" : vmPath.Replace("-","."), true, contextData);
	

            // Decide what to do
			// Are we dealing with ErrorIssues? 
			if (viewModel.ErrorIssues.Any()) {
				// Error issues send the user back to the edit form. The model's own VmPath is
				// converted to dotted form too before the form is rendered.
				viewModel.VmPath = viewModel.VmPath.Replace("-",".");
				return PartialView("CommittePrimaryContactEdit", viewModel);
			}

			// Or are we dealing with QuestionIssues?
			// QuestionIssues dump us into a Dialog asking Responses (Shared View)
			if (viewModel.QuestionIssues.Any()) {
			    //Build paths so we can Cancel, or Save
				var containersPath = vmPath.Replace("-",".") + ".ResponsesContainer";
				// Question issues open the shared responses dialog. For vmPath
				// "Committee-Contact", saving fires
				// "Committee.Contact.ResponsesContainer.UpdatePrimaryContact" and cancelling fires
				// "Committee.Contact.ResponsesContainer.CommittePrimaryContactEdit", while VmPath
				// stays "Committee.Contact".
				var responsesContainerVM = new ResponsesContainerViewModel();

				responsesContainerVM.Issues = viewModel.Issues;

                responsesContainerVM.SaveEventName = containersPath + ".UpdatePrimaryContact";
                responsesContainerVM.CancelEventName = containersPath + ".CommittePrimaryContactEdit";			    

				// The dialog carries the business model's guid along with its issues, which ties a
				// later answer to the same model.
				responsesContainerVM.BusinessViewModelGuid = viewModel.ViewModelGuid;
				responsesContainerVM.Issues = viewModel.Issues;

				responsesContainerVM.VmPath = vmPath.Replace("-",".");

				return PartialView("ValidationIssues/ResponsesContainer", responsesContainerVM);
			}
   
            // If there are neither error nor question issues, the action returns an empty response
            // body.
            return new EmptyResult();
		}
		

        [FiltersAttributes.AuthorizedAction("CommitteeMember", PermissionType.Read)]
        [RouteAttributes("EmailAllCurrentMembers")]
        public virtual ActionResult EmailAllCurrentMembers(string vmPath, ModuleContext contextData)
        {
            //Get the Repository
            var repository = Repository as ICommitteeRepository;

            // Returns the repository's current-member e-mail data serialised as JSON instead of
            // rendering a view.
            return Json(repository.GetCurrentMemberEmail(contextData));
        }		
		
		#endregion
	}
}
