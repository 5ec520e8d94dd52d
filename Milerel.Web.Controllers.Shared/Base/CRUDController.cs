/*
 * Serves generic create, read, update and delete endpoints under the CRUD route prefix, plus two
 * JSON lookups. The POST actions take a dash-separated view-model path, posted context data and
 * the raw form, and share one pattern. Each casts Repository to ICRUDRepository, copies every form
 * field into a string dictionary, and hands both to the matching repository call. It then picks a
 * partial view under ../Shared/{FormId}/ by the returned model's FormId. Update, Delete and
 * DeleteFromEdit also branch on the returned issues: they re-render a view for errors, open a
 * question container for questions, or finish normally.
 */
using System.Collections.Generic;
using System.Linq;
using System.Web.Mvc;
using Milerel.Web.Common.Models;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.CRUD;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Owin.Security.MixedAuth.FilterAttributes;
using Milerel.Owin.Security.MixedAuth;
using Utility = Milerel.Web.Models.Core.Utility;

namespace Milerel.Web.Controllers.Shared.Base
{
	/// <summary>
	/// Repository comes from BaseController and is read on each request; the POST actions read
	/// FormId from the repository's result, so they depend on it being an ICRUDRepository.
	/// </summary>
	[RoutePrefix("CRUD")]
	public class CRUDController : BaseController
	{
		#region "Events"
		/// <summary>
		/// Gets the specified vm path.
		/// </summary>
		/// <param name="vmPath">The vm path.</param>
		/// <param name="contextData">The parentviewmodel.</param>
		/// <param name="formCollection">The form collection.</param>
		[AuthorizedCrudAction( PermissionType.Read )]
		[Route( "GetAll/{vmPath}" )]
		[HttpPost]
		public virtual ActionResult GetAll( string vmPath, CRUDListViewModel contextData, FormCollection formCollection )
		{
			// The view name is read from this model after the if block, so when Repository is not
			// an ICRUDRepository the model stays null when it is used.
			CRUDListViewModel crudListViewModel = null;
			var repository = this.Repository as ICRUDRepository;
			if ( repository != null )
			{
				// NameValueCollection keys are distinct, so Add does not collide; a field posted
				// more than once arrives as one comma-joined value, e.g. a checkbox with its
				// hidden field gives "true,false".
				var contextControlValueCollection = new Dictionary<string, string>();
				foreach ( string key in formCollection.AllKeys )
				{
					contextControlValueCollection.Add( key, formCollection[ key ] );
				}

				crudListViewModel = repository.GetAll( vmPath, true, contextData, contextControlValueCollection );
			}

			// The returned model's FormId picks the view; e.g. FormId "Member" renders
			// ../Shared/Member/MemberList.
			return PartialView( string.Format( "../Shared/{0}/{0}List", crudListViewModel.FormId ), crudListViewModel );
		}

		/// <summary>
		/// Gets the specified vm path.
		/// </summary>
		/// <param name="vmPath">The vm path.</param>
		/// <param name="contextData">The contextViewModel.</param>
		/// <param name="formColls">The form colls.</param>
		[AuthorizedCrudAction( PermissionType.Read )]
		[Route( "Get/{vmPath}" )]
		[HttpPost]
		public virtual ActionResult Get( string vmPath, CRUDViewModel contextData, FormCollection formColls )
		{
			CRUDViewModel crudViewModel = null;
			var repository = this.Repository as ICRUDRepository;
			if ( repository != null )
			{
				var contextControlValueCollection = new Dictionary<string, string>();
				foreach ( string key in formColls.AllKeys )
				{
					contextControlValueCollection.Add( key, formColls[ key ] );
				}
				
				// Edit uses the same repository Get; here the result goes to the ReadOnly view
				// without setting IsEditMode.
				crudViewModel = repository.Get( vmPath, true, contextData, contextControlValueCollection );
			}

			return PartialView( string.Format( "../Shared/{0}/{0}ReadOnly", crudViewModel.FormId ), crudViewModel );
		}

		/// <summary>
		/// Loads the specified vm path for editing.
		/// </summary>
		/// <param name="vmPath">The vm path.</param>
		/// <param name="contextData">The contextViewModel.</param>
		/// <param name="formColls">The form colls.</param>
		[AuthorizedCrudAction( PermissionType.Update )]
		[Route( "Edit/{vmPath}" )]
		[HttpPost]
		public virtual ActionResult Edit( string vmPath, CRUDViewModel contextData, FormCollection formColls )
		{
			CRUDViewModel crudViewModel = null;
			var repository = this.Repository as ICRUDRepository;

			if ( repository != null )
			{
				var contextControlValueCollection = new Dictionary<string, string>();
				foreach ( string key in formColls.AllKeys )
				{
					contextControlValueCollection.Add( key, formColls[ key ] );
				}

				crudViewModel = repository.Get( vmPath, true, contextData, contextControlValueCollection );
				// Set after the call, so the result of the shared Get is switched into edit mode
				// before the AddOrEdit view renders it.
				crudViewModel.IsEditMode = true;
			}

			return PartialView( string.Format( "../Shared/{0}/{0}AddOrEdit", crudViewModel.FormId ), crudViewModel );
		}

		/// <summary>
		/// Updates the specified vm path.
		/// </summary>
		/// <param name="vmPath">The vm path.</param>
		/// <param name="contextData">The contextViewModel.</param>
		/// <param name="formColls">The form colls.</param>
		[AuthorizedCrudAction( PermissionType.Update )]
		[Route( "Update/{vmPath}" )]
		[HttpPost]
		public virtual ActionResult Update( string vmPath, CRUDViewModel contextData, FormCollection formColls )
		{
			CRUDViewModel crudViewModel = null;
			var repository = this.Repository as ICRUDRepository;
	
			if ( repository != null )
			{
				var contextControlValueCollection = new Dictionary<string, string>();
				foreach ( string key in formColls.AllKeys )
				{
					contextControlValueCollection.Add( key, formColls[ key ] );
				}

				// The argument order differs from Get and Create: form values come before
				// contextData.
				crudViewModel = repository.Update( vmPath, true, contextControlValueCollection, contextData );

				// Checks run in a fixed order: errors first, then questions, then the success
				// flag, so a model with both errors and questions shows only the errors.
				if ( crudViewModel.ErrorIssues.Any() )
				{
					// Route paths use dashes where the client path uses dots, so the path is
					// converted back before re-rendering; e.g. "Committee-Members" becomes
					// "Committee.Members".
					crudViewModel.VmPath = crudViewModel.VmPath.Replace( "-", "." );
					return PartialView( string.Format( "../Shared/{0}/{0}AddOrEdit", crudViewModel.FormId ), crudViewModel );
				}

				if ( crudViewModel.QuestionIssues.Any() )
				{
					// With vmPath "Committee-Members" this yields
					// "Committee.Members.ResponsesContainer", so the container's save raises
					// Committee.Members.ResponsesContainer.onUpdate and its cancel raises
					// ...onEdit.
					var parentVMPath = vmPath.Replace( "-", "." ) + ".ResponsesContainer";
					var responsesContainerViewModel = new ResponsesContainerViewModel();
					responsesContainerViewModel.Issues = crudViewModel.Issues;
					responsesContainerViewModel.SaveEventName = parentVMPath + ".onUpdate";
					responsesContainerViewModel.CancelEventName = parentVMPath + ".onEdit";
					responsesContainerViewModel.BusinessViewModelGuid = crudViewModel.ViewModelGuid;
					responsesContainerViewModel.CallerViewModelGuid = crudViewModel.CallerViewModelGuid;
					responsesContainerViewModel.Issues = crudViewModel.Issues;
					responsesContainerViewModel.VmPath = vmPath.Replace( "-", "." );
					return PartialView( "ValidationIssues/ResponsesContainer", responsesContainerViewModel );
				}

				// A null flag counts as failure, so the form is shown again unless the repository
				// reported success explicitly.
				if ( ! crudViewModel.IsUpdatedSucessfully.GetValueOrDefault() )
				{
					crudViewModel.VmPath = crudViewModel.VmPath.Replace( "-", "." );
					return PartialView( string.Format( "../Shared/{0}/{0}AddOrEdit", crudViewModel.FormId ), crudViewModel );
				}
				
				//if we need to go back to the list view
				if(contextData.ReturnListViewOnUpdate.GetValueOrDefault())
				{
					// The list is reloaded for the caller: its GUID becomes the criteria's
					// ViewModelGuid, and the path becomes Utility.GetParentVMPath's result plus
					// "." + TypeName + "ListView", built from the still-dashed vmPath.
					var crudListCriteria = new CRUDListViewModel();
					crudListCriteria.ViewModelGuid = crudViewModel.CallerViewModelGuid;
					vmPath = Utility.GetParentVMPath( vmPath, 0) + "." + crudViewModel.TypeName + "ListView";

					// No form values are passed for the reload, and the view is chosen by the
					// updated model's FormId rather than the list's.
					CRUDListViewModel crudListViewModel = repository.GetAll( vmPath, true, crudListCriteria, null );
					return PartialView( string.Format( "../Shared/{0}/{0}List", crudViewModel.FormId ), crudListViewModel );
				}

			}

			// Reached after a successful update that does not return to the list, and when
			// Repository is not an ICRUDRepository; the client gets an empty response.
			return new EmptyResult();
		}

		/// <summary>
		/// Creates the specified vm path.
		/// </summary>
		/// <param name="vmPath">The vm path.</param>
		/// <param name="contextData">The parentviewmodel.</param>
		/// <param name="formColls">The form colls.</param>
		[AuthorizedCrudAction( PermissionType.Create )]
		[Route( "Create/{vmPath}" )]
		[HttpPost]
		public virtual ActionResult Create( string vmPath, CRUDViewModel contextData, FormCollection formColls )
		{
			CRUDViewModel crudViewModel = null;
			var repository = this.Repository as ICRUDRepository;
			if ( repository != null )
			{
				var contextControlValueCollection = new Dictionary<string, string>();
				foreach ( string key in formColls.AllKeys )
				{
					contextControlValueCollection.Add( key, formColls[ key ] );
				}

				// Create renders the new model in AddOrEdit on every path; no issues are checked
				// here.
				crudViewModel = repository.Create( vmPath, true, contextData, contextControlValueCollection );
			}

			return PartialView( string.Format( "../Shared/{0}/{0}AddOrEdit", crudViewModel.FormId ), crudViewModel );
		}

		/// <summary>
		/// Deletes the specified vm path.
		/// </summary>
		/// <param name="vmPath">The vm path.</param>
		/// <param name="contextData">The parentviewmodel.</param>
		/// <param name="formCollection">The form collection.</param>
		[AuthorizedCrudAction( PermissionType.Delete )]
		[Route( "Delete/{vmPath}" )]
		[HttpPost]
		public virtual ActionResult Delete( string vmPath, CRUDListViewModel contextData, FormCollection formCollection )
		{
			CRUDListViewModel crudListViewModel = null;
			var repository = this.Repository as ICRUDRepository;
			if ( repository != null )
			{
				var contextControlValueCollection = new Dictionary<string, string>();
				foreach ( string key in formCollection.AllKeys )
				{
					contextControlValueCollection.Add( key, formCollection[ key ] );
				}

				// Delete works from the list: errors re-render the list with its dotted path,
				// questions open the response container, and otherwise the list returned by the
				// repository is shown.
				crudListViewModel = repository.Delete( vmPath, true, contextData, contextControlValueCollection );

				if ( crudListViewModel.ErrorIssues.Any() )
				{
					crudListViewModel.VmPath = crudListViewModel.VmPath.Replace( "-", "." );
					return PartialView( string.Format( "../Shared/{0}/{0}List", crudListViewModel.FormId ), crudListViewModel );
				}

				if ( crudListViewModel.QuestionIssues.Any() )
				{
					var parentVMPath = vmPath.Replace( "-", "." ) + ".ResponsesContainer";
					var responsesContainerViewModel = new ResponsesContainerViewModel();
					responsesContainerViewModel.Issues = crudListViewModel.Issues;
					responsesContainerViewModel.SaveEventName = parentVMPath + ".onDelete";
					// Cancelling here raises RefreshListView on the container path, where Update's
					// cancel raises onEdit.
					responsesContainerViewModel.CancelEventName = parentVMPath + ".RefreshListView";
					responsesContainerViewModel.BusinessViewModelGuid = crudListViewModel.ViewModelGuid;
					responsesContainerViewModel.CallerViewModelGuid = crudListViewModel.CallerViewModelGuid;
					responsesContainerViewModel.Issues = crudListViewModel.Issues;
					responsesContainerViewModel.VmPath = vmPath.Replace( "-", "." );
					return PartialView( "ValidationIssues/ResponsesContainer", responsesContainerViewModel );
				}
			}

			return PartialView( string.Format( "../Shared/{0}/{0}List", crudListViewModel.FormId ), crudListViewModel );
		}
		#endregion

		[AuthorizedCrudAction( PermissionType.Delete )]
		[Route( "DeleteFromEdit/{vmPath}" )]
		[HttpPost]
		public virtual ActionResult DeleteFromEdit( string vmPath, CRUDViewModel contextData, FormCollection formCollection )
		{
			CRUDViewModel crudViewModel = null;
			var repository = this.Repository as ICRUDRepository;
			if ( repository != null )
			{
				var contextControlValueCollection = new Dictionary<string, string>();
				foreach ( string key in formCollection.AllKeys )
				{
					contextControlValueCollection.Add( key, formCollection[ key ] );
				}

				// Issues are handled as in Delete, but starting from the edit form: errors
				// re-render AddOrEdit and a cancelled question raises onReadOnlyView.
				crudViewModel = repository.DeleteFromEdit( vmPath, true, contextData, contextControlValueCollection );

				if ( crudViewModel.ErrorIssues.Any() )
				{
					crudViewModel.VmPath = crudViewModel.VmPath.Replace( "-", "." );
					return PartialView( string.Format( "../Shared/{0}/{0}AddOrEdit", crudViewModel.FormId ), crudViewModel );
				}

				if ( crudViewModel.QuestionIssues.Any() )
				{
					var parentVMPath = vmPath.Replace( "-", "." ) + ".ResponsesContainer";
					var responsesContainerViewModel = new ResponsesContainerViewModel();
					responsesContainerViewModel.Issues = crudViewModel.Issues;
					responsesContainerViewModel.SaveEventName = parentVMPath + ".onDelete";
					responsesContainerViewModel.CancelEventName = parentVMPath + ".onReadOnlyView";
					responsesContainerViewModel.BusinessViewModelGuid = crudViewModel.ViewModelGuid;
					responsesContainerViewModel.CallerViewModelGuid = crudViewModel.CallerViewModelGuid;
					responsesContainerViewModel.Issues = crudViewModel.Issues;
					responsesContainerViewModel.VmPath = vmPath.Replace( "-", "." );
					return PartialView( "ValidationIssues/ResponsesContainer", responsesContainerViewModel );
				}
			}

			// With no issues, the returned model is shown in its ReadOnly view.
			return PartialView( string.Format( "../Shared/{0}/{0}ReadOnly", crudViewModel.FormId ), crudViewModel );
		}

		/// <summary>
		/// Gets the phone mask for country.
		/// </summary>
		/// <param name="countryCode">The country code.</param>
		/// <param name="contextData">The parent view model.</param>
		[Route( "GetPhoneMaskForCountry/{countryCode}" )]
		public virtual ActionResult GetPhoneMaskForCountry( string countryCode, BaseViewModel contextData )
		{
			// Starts empty, so the JSON result is an empty string when no repository is set.
			string phoneFormatStruct = string.Empty;
			var repository = this.Repository;
			if ( repository != null )
			{
				// Uses the base repository type, so this lookup works without ICRUDRepository.
				phoneFormatStruct = repository.GetFormattedPhoneStructStr( contextData, countryCode );
			}

			// AllowGet lets this lookup answer GET requests with JSON; MVC otherwise rejects JSON
			// responses to GET.
			return Json( phoneFormatStruct, JsonRequestBehavior.AllowGet );
		}

		/// <summary>
		/// Method to save to database and re-load next form (uaually in chooser it's a wizard behaviour)
		/// </summary>
		/// <param name="vmPath">VM path</param>
		/// <param name="contextData">Parent VM contect data</param>
		/// <param name="formColls">Form collection</param>
		/// <returns>partialview</returns>
		[Route( "SaveAndLoadChooser/{vmPath}" )]
		[HttpPost]
		public virtual ActionResult SaveAndLoadChooser( string vmPath, CRUDViewModel contextData, FormCollection formColls )
		{
			CRUDViewModel crudViewModel = null;
			var repository = this.Repository as ICRUDRepository;
			if ( repository != null )
			{
				var contextControlValueCollection = new Dictionary<string, string>();
				foreach ( string key in formColls.AllKeys )
				{
					contextControlValueCollection.Add( key, formColls[ key ] );
				}

				// The argument order matches Update: form values come before contextData.
				crudViewModel = repository.SaveAndLoadChooser( vmPath, true, contextControlValueCollection, contextData );
			}

			ActionResult ActionResult = null;
			// The target view comes from the posted contextData, not from the result:
			// "GenericLookUpControl" renders the model's GenericLookUpViewModel, and any other
			// value, null included, re-renders the saved model's AddOrEdit form.
			switch ( contextData.RedirectToChooser )
			{
				case "GenericLookUpControl":
					ActionResult = PartialView( "Chooser/GenericLookUpControl", crudViewModel.GenericLookUpViewModel );
					break;
				default:
					ActionResult = PartialView( string.Format( "../Shared/{0}/{0}AddOrEdit", crudViewModel.FormId ), crudViewModel );
					break;
			}

			return ActionResult;
		}

		/// <summary>
		/// Method to get data from application code table
		/// </summary>
		/// <param name="subsystem">subsystem</param>
		/// <param name="type">type</param>
		/// <param name="code">code</param>
		/// <param name="contextData">contextData</param>
		/// <returns>return json</returns>
		[Route( "GetApplicationCodeDetail/{subsystem}/{type}/{code=ALL}" )]
		public virtual ActionResult GetApplicationCodeDetail( string subsystem, string type, string code, BaseViewModel contextData )
		{
			// Stays null when no repository is set, and is then serialized as JSON null.
			List<AppCodeDetailVM> codeCollection = null;
			var repository = this.Repository;
			if ( repository != null )
			{
				// The route default sets code to "ALL" when the URL ends at type; the user,
				// organization and unit IDs come from the posted context data.
				codeCollection = repository.GetApplicationCodeDetail( contextData.UserID, contextData.ORGID, contextData.ORGUNITID, subsystem, type, code );
			}

			return Json( codeCollection, JsonRequestBehavior.AllowGet );
		}
	}
}
