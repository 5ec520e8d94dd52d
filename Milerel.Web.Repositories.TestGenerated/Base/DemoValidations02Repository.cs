/*
 * Loads and saves a customer's contact tracking activities through view models that can be kept in
 * session. GetDetailViewModel nests the list model built by GetContactTrackingListViewModel, which
 * maps each activity that getContactTrackingList returns. GetEditContactTrackingViewModel loads
 * one activity by id and stores both the edit model and its API collection in session, keyed by
 * SessionKey plus ViewModelGuid, with the collection under an extra _APIOBJ suffix.
 * SaveContactTracking needs that stored pair: it copies the posted values onto it, saves through
 * the API, and then either drops the session entries or returns validation issues. Two static
 * helpers copy fields between the API activity and the edit model.
 */
namespace Milerel.Web.Repositories.TestGenerated.Base
{
	using System;
	using System.Collections.Generic;
	using System.Linq;

	using Milerel.Web.Controllers.Core;
	using Milerel.Web.Models.Core;
	using Milerel.Web.Models.Shared.ValidationIssues;


	using Milerel.API;
	using Milerel.API.Core;
	using Milerel.API.Generated.CustomerInfo;
	using Milerel.Logging;

	using TIMSS.Enumerations;


	using Milerel.Web.Models.TestGenerated.DemoValidations02;
	using Milerel.Web.Repositories.TestGenerated.Interfaces;


	public class DemoValidations02Repository : BaseControllerRepository, IDemoValidations02Repository
	{
		#region Actions

		/// <summary>
		/// Default <see cref="IDemoValidations02Repository"/> method for action Home.
		/// </summary>
		/// <param name='vmPath'>VmPath for current ViewModel.</param>
		/// <param name='persistState'>Flag for controlling whether or not ViewModel should save state</param>
		public HomeViewModel GetHomeViewModel(String vmPath, Boolean persistState)
		{
			HomeViewModel viewModel = null;

			// This method only reads the session and never stores the model it builds, so with
			// persistState false a fresh model is returned every time.
			string sessionKey = this.SessionKey + "." + vmPath;

			if (persistState)
				viewModel = this.State.Session.Get<HomeViewModel>(sessionKey);

			if (viewModel == null)
			{
				viewModel = new HomeViewModel();
				viewModel.VmPath = vmPath;
			}
			return viewModel;
		}

		/// <summary>
		/// Default <see cref="IDemoValidations02Repository"/> method for action Detail.
		/// </summary>
		/// <param name='vmPath'>VmPath for current ViewModel.</param>
		/// <param name='persistState'>Flag for controlling whether or not ViewModel should save state</param>
		public DetailViewModel GetDetailViewModel(String vmPath, Boolean persistState, ModuleContext contextData)
		{
			DetailViewModel viewModel = null;

			string sessionKey = this.SessionKey + "." + vmPath;

			if (persistState)
				viewModel = this.State.Session.Get<DetailViewModel>(sessionKey);
			
			// A cached detail model is returned as it is, including its nested list, without
			// querying the API again.
			if (viewModel == null)
			{
				viewModel = new DetailViewModel(contextData);
				viewModel.VmPath = vmPath;
				// The child path appends ".ContactTrackingList", so a detail at "Detail" gives the
				// list the path "Detail.ContactTrackingList" and its own session key.
				viewModel.ContactTrackingListVM = GetContactTrackingListViewModel(vmPath + ".ContactTrackingList", persistState, contextData);
			}

			return viewModel;
		}
		/// <summary>
		/// Default <see cref="IDemoValidations02Repository"/> method for action ContactTracking.
		/// </summary>
		/// <param name='vmPath'>VmPath for current ViewModel.</param>
		/// <param name='persistState'>Flag for controlling whether or not ViewModel should save state</param>
		public ContactTrackingListViewModel GetContactTrackingListViewModel(String vmPath, Boolean persistState, ModuleContext contextData)
		{
			ContactTrackingListViewModel viewModel = null;

			// The key is SessionKey, a dot, then the child path; like the other read methods, this
			// one never writes the list it builds back to session.
			string sessionKey = this.SessionKey + "." + vmPath;

			if (persistState)
				viewModel = this.State.Session.Get<ContactTrackingListViewModel>(sessionKey);

			if (viewModel == null)
			{
				viewModel = new ContactTrackingListViewModel();
				viewModel.VmPath = vmPath;

				viewModel.ContactTrackingList = new List<ContactTrackingListItem>();

				// getContactTrackingList returns the filled collection for these customer ids, or
				// null when the collection could not be created.
				ContactTrackingActivities contactTrackingActivityList = this.getContactTrackingList(contextData.MasterCustomerId.ToString(),contextData.SubCustomerId.ToString());

				foreach (ContactTrackingActivity contactTrackingBusObj in contactTrackingActivityList)
				{	
					ContactTrackingListItem vmItem = new ContactTrackingListItem();

					#region Populate VM Item
					vmItem.ContactDate = contactTrackingBusObj.ActivityDate;
					vmItem.DueDate = contactTrackingBusObj.FollowupDate;
					vmItem.CallTopic = contactTrackingBusObj.CallTopicCode;
					// The activity id is kept as text through ToString; the other fields are
					// copied with their API types.
					vmItem.ContactTrackingID = contactTrackingBusObj.CustomerActivityId.ToString();
					vmItem.ActivityText = contactTrackingBusObj.ActivityText;
					vmItem.AssignedTo = contactTrackingBusObj.StaffUserId;
					vmItem.CallSubTopic = contactTrackingBusObj.CallTopicSubcode;
					vmItem.DueDate = contactTrackingBusObj.FollowupDate;
					// Completion comes straight from the API's ResolvedFlag.
					vmItem.IsCompleted = contactTrackingBusObj.ResolvedFlag;
					vmItem.PersonContacted = contactTrackingBusObj.PersonContacted;
					#endregion

					// Add item to the lisy
					viewModel.ContactTrackingList.Add(vmItem);
				}
			}
			return viewModel;
		}
		#endregion

		#region Methods
		/// <summary>
		/// Default <see cref="IDemoValidations02Repository"/> method for action EditContactTracking.
		/// </summary>
		/// <param name='vmPath'>VmPath for current ViewModel.</param>
		/// <param name='persistState'>Flag for controlling whether or not ViewModel should save state</param>
		/// <param name='contextData'>ContactTrackingId used to fill data</param>
		public EditContactTrackingViewModel GetEditContactTrackingViewModel(String vmPath, Boolean persistState, EditContactTrackingViewModel contextData)
		{
			//Id sent from list page will be assigned to ViewModelGuid
			string sessionKey = this.SessionKey + contextData.ViewModelGuid;

			// The edit key is SessionKey followed directly by ViewModelGuid with no separator; for
			// example, "Crm" and "42" give "Crm42", and the API collection goes under
			// "Crm42_APIOBJ". SaveContactTracking builds the same two keys.
			EditContactTrackingViewModel viewModel = null;
			ContactTrackingActivities contactTrackingAPICollObj = null;
			ContactTrackingActivity contactTrackingAPIObj = null;

			if (persistState)
			{
				viewModel = this.State.Session.Get<EditContactTrackingViewModel>(sessionKey);
				// The edit model and the API collection it was synced from are read together so
				// that they stay paired.
				contactTrackingAPICollObj = this.State.Session.Get<ContactTrackingActivities>(sessionKey + "_APIOBJ");
			}

			// A reload happens only when no edit model was found, and the new collection then
			// replaces whatever was read under the _APIOBJ key.
			if (viewModel == null)
			{
				#region Retrieve From API
				viewModel = new EditContactTrackingViewModel();
				contactTrackingAPICollObj = (Milerel.API.Base.CustomerInfo.ContactTrackingActivities)Milerel.Global.GetCollection(new BusinessContext("admin","demoorg","demoorg"), NamespaceEnum.CustomerInfo, "ContactTrackingActivities");

				if (contactTrackingAPICollObj != null) 
				{
					// The query is narrowed to a single activity by CustomerActivityId, taken from
					// the posted ContactTrackingID, and the first row is used as the record to
					// edit.
					contactTrackingAPICollObj.Filter.Add("CustomerActivityId", contextData.ContactTrackingID.ToString());
					contactTrackingAPICollObj.Fill();
					contactTrackingAPIObj = contactTrackingAPICollObj[0];

					if (contactTrackingAPIObj != null) 
					{
						// synchronize VM with API object
						SyncContactTrackingAPIToVM(contactTrackingAPIObj, viewModel);

						// IsEditMode is set only when an activity was found and copied in.
						viewModel.IsEditMode = true;
					}
				}
				#endregion
			}

			#region Populate ViewFields/API Attributes here

			// Posted values are copied onto the model after the API sync, so any field that
			// Utility.CopyValues copies replaces the value read from the API.
			Utility.CopyValues<EditContactTrackingViewModel>(contextData, viewModel, false);
			// Dashes in the incoming path become dots; for example, "Detail-Edit" is stored as
			// "Detail.Edit".
			viewModel.VmPath = vmPath.Replace("-", ".");
			// Setting the guid explicitly keeps the session key recoverable from the returned
			// model for the later save.
			viewModel.ViewModelGuid = contextData.ViewModelGuid;
			#endregion

			if (persistState)
			{
				// The pair is stored on every call, including cached reads, so SaveContactTracking
				// can find both entries.
				this.State.Session.Set<EditContactTrackingViewModel>(sessionKey, viewModel);
				this.State.Session.Set<ContactTrackingActivities>(sessionKey + "_APIOBJ", contactTrackingAPICollObj);
			}

			return viewModel;
		}
		/// <summary>
		/// Default <see cref="IDemoValidations02Repository"/> method for action SaveContactTracking.
		/// </summary>
		/// <param name='vmPath'>VmPath for current ViewModel.</param>
		/// <param name='persistState'>Flag for controlling whether or not ViewModel should save state</param>
		public EditContactTrackingViewModel SaveContactTracking(String vmPath, Boolean persistState, EditContactTrackingViewModel contextData)
		{
			// Setup data structures
			EditContactTrackingViewModel viewModel = contextData;
			viewModel.VmPath = vmPath.Replace("-", ".");
			// This uses the same key scheme as GetEditContactTrackingViewModel, so the save finds
			// the entries the edit step stored.
			string sessionKey = this.SessionKey + viewModel.ViewModelGuid;

			try
			{
				// Get session vm and api objects
				EditContactTrackingViewModel sessionViewModel = null;
				ContactTrackingActivities contactTrackingAPIObj = null;
				ContactTrackingActivity contactTrackingAPISubObj = null;

				if (persistState)
				{
					sessionViewModel = this.State.Session.Get<EditContactTrackingViewModel>(sessionKey);
					contactTrackingAPIObj = this.State.Session.Get<ContactTrackingActivities>(sessionKey + "_APIOBJ");
				}
				// With persistState false nothing is read, so this check throws and the caller
				// gets the error issue from the catch block instead of a save.
				if (sessionViewModel == null || contactTrackingAPIObj == null)
					throw new Exception("ERROR: Unable to sync VM to API (not found in session)");
				
				// The edit step filtered the collection to one activity by id, so its first
				// element is the record to update.
				contactTrackingAPISubObj = contactTrackingAPIObj[0];

				// Move fields from incoming ViewModel into sessionViewModel
				Utility.CopyValues<EditContactTrackingViewModel>(viewModel, sessionViewModel, false);
				// The guid is set after the copy so that the session model keeps the key used for
				// this save.
				sessionViewModel.ViewModelGuid = viewModel.ViewModelGuid;

				//Copy Issues from the view model that has the issues into the view model that is persistent.
				Milerel.Web.Models.Shared.Utility.CopyValidationResponses(viewModel.Issues, sessionViewModel.Issues);

				// Point viewModel variable to sessionViewModel
				viewModel = sessionViewModel;

				//sync VM with api object
				SyncContactTrackingVMToAPI(viewModel,contactTrackingAPISubObj);
				// Save runs on the whole collection, and the count of its ValidationIssues decides
				// which branch follows.
				contactTrackingAPIObj.Save();

				//if there are no issues then update VM and API
				if (contactTrackingAPIObj.ValidationIssues.Count == 0)
				{
					// clear issues
					viewModel.Issues.Clear();
					// On success both session entries are removed, so a repeated save with the
					// same guid finds nothing and reports an error until the edit model is
					// requested again.
					this.State.Session.Remove(sessionKey + "_APIOBJ");
					this.State.Session.Remove(sessionKey);
				}
				else
				//validation issues, need to update the VM
				{
					// On failure the API values are copied back into the model. That sync also
					// clears Issues, so issues copied over from the posted model are dropped
					// before the API's own issues are added.
					SyncContactTrackingAPIToVM(contactTrackingAPISubObj,viewModel);
					// Each API issue is read by index from 0 to Count-1 and converted by a new
					// SharedRepository, keeping the API's order.
					viewModel.Issues.AddRange(Enumerable.Range(0, contactTrackingAPIObj.ValidationIssues.Count).Select(i => contactTrackingAPIObj.ValidationIssues[i]).Select(validationIssue => new Milerel.Web.Repositories.Shared.SharedRepository().ConvertValidationIssue(validationIssue)));

					//Start to handle Question type issues, Soft Text
					var validationIssues = viewModel.Issues;
					// After the API issues, two question issues are appended on every failed
					// validation: Question1 and Question2, each with Yes and No responses. Both
					// local variables refer to viewModel.Issues, so the adds land on the returned
					// model.
					var newIssue = new QuestionIssueViewModel();

					newIssue.IssueKey = "Question1";
					newIssue.Message = "Are you sure you wanted to do this (test question 1) ?";
					newIssue.Responses = new List<QuestionIssueResponse>()
					{
						new QuestionIssueResponse() { Key = "Yes", Description = "Yes" },
						new QuestionIssueResponse() { Key = "No", Description = "No" }
					};
					validationIssues.Add(newIssue);

					var validationIssues2 = viewModel.Issues;
					var newIssue2 = new QuestionIssueViewModel();

					newIssue2.IssueKey = "Question2";
					newIssue2.Message = "This is just another question (test question 2) ?";
					newIssue2.Responses = new List<QuestionIssueResponse>()
					{
						new QuestionIssueResponse() { Key = "Yes", Description = "Yes" },
						new QuestionIssueResponse() { Key = "No", Description = "No" }
					};
					validationIssues2.Add(newIssue2);
				}
			}
			catch (Exception ex)
			{
				// Any exception, including the missing-session case, is logged and becomes one
				// ErrorIssueViewModel on whichever model viewModel points to at that moment: the
				// posted model before the swap, the session model after it.
				_logger.Error("ERROR occurred at DemoValidations02Repository.SaveContactTracking. ",ex);

				// add a New issue -- fatal error
				viewModel.Issues.Add(new ErrorIssueViewModel()
				{
					Message = "ERROR saving information"
				});
			}

			// The model is stored again only when it carries issues, so a retry with the same guid
			// still finds it; the _APIOBJ entry is left as it was.
			if (viewModel.Issues.Count > 0 && persistState)
			{
				// Save issues to session store
				this.State.Session.Set<EditContactTrackingViewModel>(sessionKey, viewModel);
			}

			return viewModel;
		}
		#endregion

		#region Sync Helper Methods

		/// <summary>
		/// Syncs the items from the API object to the viewModel.
		/// </summary>
		/// <param name='contactTrackingAPIObj'>API object to get the sync data from</param>
		/// <param name='storeObj'>ViewModel</param>
		private static void SyncContactTrackingAPIToVM(ContactTrackingActivity contactTrackingAPIObj, EditContactTrackingViewModel storeObj)
		{
			// Fields are mapped across differing names; for example, ActivityText becomes Details,
			// CallTopicSubcode becomes Subject and AddedBy becomes StaffOriginatorVal.
			storeObj.ContactDate				= contactTrackingAPIObj.ActivityDate ;
			storeObj.DueDate					= contactTrackingAPIObj.FollowupDate ;
			storeObj.ContactType				= contactTrackingAPIObj.CallTypeCode ;
			storeObj.ContactTrackingID			= contactTrackingAPIObj.CustomerActivityId ;
			storeObj.PersonContactedSearchName	= contactTrackingAPIObj.PersonContacted ;
			storeObj.PersonContactedID			= contactTrackingAPIObj.ReferenceMasterCustomer ;
			storeObj.OnBehalfOfMID				= contactTrackingAPIObj.OnBehalfMasterCustomer ;
			// A null customer or letter lookup object yields an empty label instead of an
			// exception.
			storeObj.OnBehalfOf					= contactTrackingAPIObj.OnBehalfCustomer != null ? contactTrackingAPIObj.OnBehalfCustomer.LabelName : string.Empty ;
			storeObj.StaffAssigned				= contactTrackingAPIObj.StaffUserId ;
			storeObj.Date						= contactTrackingAPIObj.ResolvedDate ;
			storeObj.Completed					= contactTrackingAPIObj.ResolvedFlag ;
			storeObj.Topic						= contactTrackingAPIObj.CallTopicCode ;
			storeObj.Subject					= contactTrackingAPIObj.CallTopicSubcode ;
			storeObj.StandardLetterID			= contactTrackingAPIObj.LetterId ;
			storeObj.StandardLetter				= contactTrackingAPIObj.LetterInfo != null ? contactTrackingAPIObj.LetterInfo.LetterDescription : string.Empty ;
			storeObj.Details					= contactTrackingAPIObj.ActivityText ;
			storeObj.Resolution					= contactTrackingAPIObj.Resolution ;
			storeObj.KeyCode					= contactTrackingAPIObj.KeyCode ;
			storeObj.MarketCode					= contactTrackingAPIObj.MarketCode ;
			storeObj.ListCode					= contactTrackingAPIObj.ListCode ;
			storeObj.Campaign					= contactTrackingAPIObj.Campaign ;
			storeObj.Campaign					= contactTrackingAPIObj.Campaign ;
			storeObj.Fund						= contactTrackingAPIObj.Fund ;
			storeObj.StaffOriginatorVal			= contactTrackingAPIObj.AddedBy ;
			storeObj.Appeal						= contactTrackingAPIObj.Appeal ;

			// Every sync from the API ends with no issues on the model, which is why
			// SaveContactTracking adds API issues only after calling it.
			storeObj.Issues.Clear();
		}
		
		/// <summary>
		/// Syncs the viewModel to the API object
		/// </summary>
		/// <param name='storeObj'>ViewModel</param>
		/// <param name='contactTrackingAPIObj'>API object</param>
		private static void SyncContactTrackingVMToAPI(EditContactTrackingViewModel storeObj, ContactTrackingActivity contactTrackingAPIObj)
		{
			// Only editable fields are written back; the activity id, the person's name, the
			// added-by user and the lookup labels are not.
			contactTrackingAPIObj.ReferenceMasterCustomer			= storeObj.PersonContactedID ;
			// Both the referenced and the on-behalf sub customer ids are always written as 0,
			// whatever the API held.
			contactTrackingAPIObj.ReferenceSubCustomer				= 0;
			contactTrackingAPIObj.OnBehalfMasterCustomer			= storeObj.OnBehalfOfMID ;
			contactTrackingAPIObj.OnBehalfSubCustomer				= 0;
			contactTrackingAPIObj.StaffUserId						= storeObj.StaffAssigned ;
			contactTrackingAPIObj.ResolvedDate						= storeObj.Date ;
			// A null Completed is written as false.
			contactTrackingAPIObj.ResolvedFlag						= (bool)(storeObj.Completed ?? false) ;
			contactTrackingAPIObj.ActivityDate						= storeObj.ContactDate ;
			contactTrackingAPIObj.FollowupDate						= storeObj.DueDate ;
			contactTrackingAPIObj.CallTopicCode						= storeObj.Topic ;
			contactTrackingAPIObj.CallTypeCode						= storeObj.ContactType ;
			contactTrackingAPIObj.CallTopicSubcode					= storeObj.Subject ;
			contactTrackingAPIObj.LetterId							= storeObj.StandardLetterID ;
			contactTrackingAPIObj.ActivityText						= storeObj.Details ;
			contactTrackingAPIObj.Resolution						= storeObj.Resolution ;
			contactTrackingAPIObj.KeyCode							= storeObj.KeyCode ;
			contactTrackingAPIObj.MarketCode						= storeObj.MarketCode ;
			contactTrackingAPIObj.ListCode							= storeObj.ListCode ;
			contactTrackingAPIObj.Campaign							= storeObj.Campaign ;
			contactTrackingAPIObj.Fund								= storeObj.Fund ;
			contactTrackingAPIObj.Appeal							= storeObj.Appeal ;
		}
		#endregion

		/// <summary>
		/// Returns the collection filled with the activities for the given master and sub ids, or
		/// null when GetCollection gave none; the list method iterates the result directly.
		/// </summary>
		public ContactTrackingActivities getContactTrackingList(string MasterCustomerId, string SubCustomerId)
		{
				Milerel.API.Base.CustomerInfo.ContactTrackingActivities ContactTrackingCollection = (Milerel.API.Base.CustomerInfo.ContactTrackingActivities)Milerel.Global.GetCollection(new BusinessContext("admin","demoorg","demoorg"), NamespaceEnum.CustomerInfo, "ContactTrackingActivities");
				if (ContactTrackingCollection != null) 
				{
					ContactTrackingCollection.Filter.Add("MasterCustomerId", MasterCustomerId);
					ContactTrackingCollection.Filter.Add("SubCustomerId", SubCustomerId);
					ContactTrackingCollection.Fill();
				}
				return ContactTrackingCollection;
		}

		/// <summary>
		/// A single logger is shared by all instances and is used only in SaveContactTracking's
		/// error path.
		/// </summary>
		private static Logger _logger = LogManager.GetCurrentClassLogger();
	}
}
