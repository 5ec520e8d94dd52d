using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.FileUpload;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.UI.Action;
using Milerel.Logging;
using Milerel.Web.Repositories.Shared;
using Milerel.API.Base.CustomerInfo;
using Milerel.Web.Common;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Generated.CRM360;
using Milerel.Web.Repositories.Generated.Interfaces;
using ModuleContext = Milerel.Web.Models.Generated.CRM360.Contexts.ModuleContext;
using Utils = Milerel.Web.Common.Utils;

namespace Milerel.Web.Repositories.Generated.Base
{
/// <summary>
/// Class which represents a repository for the CRM360 module
/// </summary>
	public partial class CRM360Repository : BaseControllerRepository, ICRM360Repository
	{
		//This is called via AJAX.
		//It returns the read-only ViewModel of one contact tracking entry.
		//Upon the first call, it reads the PA object (ContactTrackingActivity) from a collection (ContactTrackingActivities) and stores the ViewModel and the collection to Session.
		//For each subsequent call, it reads from Session.
		public Milerel.Web.Models.Generated.CRM360.ConstituentReadOnlyViewContactTrackingViewModel GetReadOnlyConstituentContactTrackingViewModel(string vmPath, bool persistState, Milerel.Web.Models.Generated.CRM360.ConstituentReadOnlyViewContactTrackingViewModel contextData){
			
			// The read-only form's key has no "." between SessionKey and the guid, unlike the edit
			// and save keys, so the two forms never share a session entry even for the same guid.
			string sessionKey = SessionKey + contextData.ViewModelGuid;
			
			
			//Declare a new instance of a ViewModel.
			//If the Session has already been set, this step is skipped and instead, we read from the Session.
			Milerel.Web.Models.Generated.CRM360.ConstituentReadOnlyViewContactTrackingViewModel _vmStoreObj = null;
			Milerel.API.Generated.CustomerInfo.ContactTrackingActivities activities = null;
			
			Milerel.API.Generated.CustomerInfo.ContactTrackingActivity contactTrackingAPIObj = null;
			
			// With persistState false the session is neither read nor written, so every call
			// rebuilds the form from the API.
			if( persistState ){
				//Read from Session if the ViewModel has been saved.
				_vmStoreObj = State.Session.Get<Milerel.Web.Models.Generated.CRM360.ConstituentReadOnlyViewContactTrackingViewModel>(sessionKey);
				activities = State.Session.Get<Milerel.API.Generated.CustomerInfo.ContactTrackingActivities>(sessionKey + "_APIObj");
			}
			
			// The whole API load and every code lookup run only when no cached form exists for
			// this guid. Later calls return the cached labels, so code-list changes made after the
			// first call are not picked up.
			if( _vmStoreObj == null ){
			
				//Declare a new instance of a ViewModel.
				_vmStoreObj = new Milerel.Web.Models.Generated.CRM360.ConstituentReadOnlyViewContactTrackingViewModel();
				_vmStoreObj.ViewModelGuid = contextData.ViewModelGuid;
			
				contactTrackingAPIObj = null;
				
				//Only if this object has not yet been assigned.
				activities = (Milerel.API.Base.CustomerInfo.ContactTrackingActivities)Global.GetCollection(
					new Milerel.API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), Milerel.API.Core.Namespaces.CustomerInfo, "ContactTrackingActivities");
				if( activities != null ){
				//This assures that the ContactTrackingID will always match the row in the ViewModel.
				activities.Filter.Add("CustomerActivityId", contextData.ContactTrackingID.ToString());
				activities.Fill();
				if( activities.Count > 0 ) {
					contactTrackingAPIObj = activities[0];
					
					//Fills in attachments
					contactTrackingAPIObj.ActivityDocs.Fill();
				}
				if( contactTrackingAPIObj != null ) {
					//Fills VM using API Object
					CommonHelper.UpdateViewModel(contactTrackingAPIObj, _vmStoreObj, true);
					_vmStoreObj.ContactDateString = _vmStoreObj.ContactDate.GetDateAsFormattedString();
					// DateString is blanked only when Completed is explicitly false. A null
					// Completed still formats Date.
					if( _vmStoreObj.Completed.HasValue && _vmStoreObj.Completed == false ){
						_vmStoreObj.DateString = "";
					}else{
						_vmStoreObj.DateString = _vmStoreObj.Date.GetDateAsFormattedString();
					}
					_vmStoreObj.DueDateString = _vmStoreObj.DueDate.GetDateAsFormattedString();
				}
				
				Dictionary<string, object> parameters;
				
				//Adds the attachments of the entry.
				{
					for( int count = 0 ; contactTrackingAPIObj != null && count < contactTrackingAPIObj.ActivityDocs.Count ; count++ ){
						// Attachments are deduplicated by description with a case-sensitive
						// comparison. Two documents both described "Invoice" give one entry, while
						// "Invoice" and "invoice" give two.
						if( !_vmStoreObj.Attachments.Any(a => a.FileName.Equals(contactTrackingAPIObj.ActivityDocs[count].DocumentDescription) ) ){
							_vmStoreObj.Attachments.Add(new FileDetailViewModel{ FileName = contactTrackingAPIObj.ActivityDocs[count].DocumentDescription });
						}
					}
				}
				
				//Prefill Dropdown items
				{
					// The same dictionary is reused for the campaign, fund and appeal lookups, and
					// CallTopicCode is added to it further down.
					parameters = new Dictionary<string, object>
						{
							{ "OrganizationId", contextData.ORGID},
							{ "OrganizationUnitId", contextData.ORGUNITID}
						};

						var phonecallLookupItems = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.ContactTrackingActivities.Campaign", parameters).Collection;
						// A label falls back to the raw code when the code list has no matching
						// entry, so the form never shows a blank label for a stored code. Code
						// matching ignores case.
						if (!string.IsNullOrEmpty(_vmStoreObj.CampaignID) && phonecallLookupItems != null &&
						phonecallLookupItems.Any(c => c.Code.Equals(_vmStoreObj.CampaignID, StringComparison.InvariantCultureIgnoreCase))){
							_vmStoreObj.Campaign = phonecallLookupItems.FirstOrDefault(c => c.Code.Equals(_vmStoreObj.CampaignID, StringComparison.InvariantCultureIgnoreCase)).Desc;
						}else{
							_vmStoreObj.Campaign = _vmStoreObj.CampaignID;
						}

						phonecallLookupItems = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.ContactTrackingActivities.Fund", parameters).Collection;
						if (!string.IsNullOrEmpty(_vmStoreObj.FundID) && phonecallLookupItems != null &&
						phonecallLookupItems.Any(c => c.Code.Equals(_vmStoreObj.FundID, StringComparison.InvariantCultureIgnoreCase))){
							_vmStoreObj.Fund = phonecallLookupItems.FirstOrDefault(c => c.Code.Equals(_vmStoreObj.FundID, StringComparison.InvariantCultureIgnoreCase)).Desc;
						}else{
							_vmStoreObj.Fund = _vmStoreObj.FundID;
						}

						phonecallLookupItems = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.ContactTrackingActivities.Appeal", parameters).Collection;
						if (!string.IsNullOrEmpty(_vmStoreObj.AppealID) && phonecallLookupItems != null &&
						phonecallLookupItems.Any(c => c.Code.Equals(_vmStoreObj.AppealID, StringComparison.InvariantCultureIgnoreCase))){
							_vmStoreObj.Appeal = phonecallLookupItems.FirstOrDefault(c => c.Code.Equals(_vmStoreObj.AppealID, StringComparison.InvariantCultureIgnoreCase)).Desc;
						}else{
							_vmStoreObj.Appeal = _vmStoreObj.AppealID;
						}
					}
					
					if (!string.IsNullOrEmpty(_vmStoreObj.TopicCode))
					{
						// Topic lookups pass no organization parameters, unlike the campaign, fund
						// and appeal lookups.
						var topicLookupItems = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.ContactTrackingActivities.CallTopicCode").Collection;
						if (topicLookupItems != null && 
						topicLookupItems.Any(c => c.Code.Equals(_vmStoreObj.TopicCode, StringComparison.InvariantCultureIgnoreCase)))
						{
							_vmStoreObj.TopicDesc = topicLookupItems.FirstOrDefault(c => c.Code.Equals(_vmStoreObj.TopicCode, StringComparison.InvariantCultureIgnoreCase)).Desc;
						}
						else
						{
							_vmStoreObj.TopicDesc = _vmStoreObj.TopicCode;
						}
					}

					if (!string.IsNullOrEmpty(_vmStoreObj.DRATATIXOperatorBranchCode)){
						var callTopicCodeLookupItems = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.ContactTrackingActivities.DRATATIXOperatorBranchCode").Collection;
						if (callTopicCodeLookupItems != null && callTopicCodeLookupItems.Any(c => c.Code.Equals(_vmStoreObj.DRATATIXOperatorBranchCode, StringComparison.InvariantCultureIgnoreCase))){
							_vmStoreObj.DRATATIXOperatorBranchCodeDesc = callTopicCodeLookupItems.FirstOrDefault(c => c.Code.Equals(_vmStoreObj.DRATATIXOperatorBranchCode, StringComparison.InvariantCultureIgnoreCase)).Desc;
						}else{
							_vmStoreObj.DRATATIXOperatorBranchCodeDesc = _vmStoreObj.DRATATIXOperatorBranchCode;
						}
					}
					
					if (!string.IsNullOrEmpty(_vmStoreObj.DRATATIXStaffBranchCode)){
						var callTopicCodeLookupItems = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.ContactTrackingActivities.DRATATIXStaffBranchCode").Collection;
						if (callTopicCodeLookupItems != null && callTopicCodeLookupItems.Any(c => c.Code.Equals(_vmStoreObj.DRATATIXStaffBranchCode, StringComparison.InvariantCultureIgnoreCase))){
							_vmStoreObj.DRATATIXStaffBranchCodeDesc = callTopicCodeLookupItems.FirstOrDefault(c => c.Code.Equals(_vmStoreObj.DRATATIXStaffBranchCode, StringComparison.InvariantCultureIgnoreCase)).Desc;
						}else{
							_vmStoreObj.DRATATIXStaffBranchCodeDesc = _vmStoreObj.DRATATIXStaffBranchCode;
						}
					}
					
					
					if (!string.IsNullOrEmpty(_vmStoreObj.ContactTypeCode)){
						var callTopicCodeLookupItems = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.ContactTrackingActivities.CallTypeCode").Collection;
						if (callTopicCodeLookupItems != null && callTopicCodeLookupItems.Any(c => c.Code.Equals(_vmStoreObj.ContactTypeCode, StringComparison.InvariantCultureIgnoreCase))){
							_vmStoreObj.ContactTypeDesc = callTopicCodeLookupItems.FirstOrDefault(c => c.Code.Equals(_vmStoreObj.ContactTypeCode, StringComparison.InvariantCultureIgnoreCase)).Desc;
						}else{
							_vmStoreObj.ContactTypeDesc = _vmStoreObj.ContactTypeCode;
						}
					}
					
					
					
				// Subject codes are looked up within their topic, so the subject label is resolved
				// only when both codes are present. Otherwise SubjectDesc keeps whatever
				// UpdateViewModel set.
				if (!string.IsNullOrEmpty(_vmStoreObj.TopicCode) && !string.IsNullOrEmpty(_vmStoreObj.SubjectCode))
				{
					// CallTopicCode is added only after the campaign, fund and appeal lookups have
					// run, so those lists are not narrowed by topic. The dictionary is created
					// fresh on each load, so this Add does not meet an existing key.
					parameters.Add("CallTopicCode", _vmStoreObj.TopicCode);
					var subjectLookupItems = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.ContactTrackingActivities.CallTopicSubcode", parameters).Collection;
					if (subjectLookupItems != null && subjectLookupItems.Any(c => c.Code.Equals(_vmStoreObj.SubjectCode, StringComparison.InvariantCultureIgnoreCase)))
					{
						_vmStoreObj.SubjectDesc = subjectLookupItems.FirstOrDefault(c => c.Code.Equals(_vmStoreObj.SubjectCode, StringComparison.InvariantCultureIgnoreCase)).Desc;
					}
					else{
						_vmStoreObj.SubjectDesc = _vmStoreObj.SubjectCode;
					}
				}
				
				//Constructs the title of the entry.
				_vmStoreObj.Title =  _vmStoreObj.ContactDate.GetDateAsFormattedString() + " | " + _vmStoreObj.TopicDesc + " - " + _vmStoreObj.SubjectDesc;
				
				}
				
				
				
}
			//Copies the data from the contexts to our _vmStoreObj
			Milerel.Web.Models.Core.Utility.CopyValues(contextData, _vmStoreObj);

			//Update VmPath
			_vmStoreObj.VmPath = vmPath.Replace("-", ".");

			//Re-assigning the session
			if( persistState ){
				State.Session.Set<Milerel.Web.Models.Generated.CRM360.ConstituentReadOnlyViewContactTrackingViewModel>(sessionKey, _vmStoreObj);
				// The API collection is cached beside the form under the same key plus "_APIObj",
				// so both entries stay tied to one form guid.
				State.Session.Set<Milerel.API.Generated.CustomerInfo.ContactTrackingActivities>(sessionKey + "_APIObj", activities);
			}
			
			return _vmStoreObj;
		}
		public Milerel.Web.Models.Generated.CRM360.ConstituentCreateOrEditContactTrackingViewModel GetEditConstituentCreateOrEditContactTrackingViewModel(string vmPath, bool persistState, Milerel.Web.Models.Generated.CRM360.ConstituentCreateOrEditContactTrackingViewModel contextData){
			
			// Edit and save share this key, so a save call reuses the form cached by the edit call
			// for the same guid.
			string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
			
			
			//Declare a new instance of a ViewModel.
			//If the Session has already been set, this step is skipped and instead, the ViewModel is read from the Session.
			Milerel.Web.Models.Generated.CRM360.ConstituentCreateOrEditContactTrackingViewModel _vmStoreObj = null;
			Milerel.API.Generated.CustomerInfo.ContactTrackingActivities activities = null;
			
			Milerel.API.Generated.CustomerInfo.ContactTrackingActivity contactTrackingAPIObj = null;
			
			if( persistState ){
				//Read from Session if the ViewModel has been saved.
				_vmStoreObj = State.Session.Get<Milerel.Web.Models.Generated.CRM360.ConstituentCreateOrEditContactTrackingViewModel>(sessionKey);
				activities = State.Session.Get<Milerel.API.Generated.CustomerInfo.ContactTrackingActivities>(sessionKey + "_APIObj");
			}
			
			if( _vmStoreObj == null ){
			
				//Declare a new instance of a ViewModel.
				_vmStoreObj = new Milerel.Web.Models.Generated.CRM360.ConstituentCreateOrEditContactTrackingViewModel();
				_vmStoreObj.ViewModelGuid = contextData.ViewModelGuid;
			
				//Edit mode is true
				_vmStoreObj.IsEditMode = true;
			
				contactTrackingAPIObj = null;
				
				//Only read from the API on the first time.
				activities = (Milerel.API.Base.CustomerInfo.ContactTrackingActivities)Global.GetCollection(
					new Milerel.API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), Milerel.API.Core.Namespaces.CustomerInfo, "ContactTrackingActivities");
				if( activities != null ){
				activities.Filter.Add("CustomerActivityId", contextData.ContactTrackingID.ToString());
				activities.Fill();
				if( activities.Count > 0 ) {
					contactTrackingAPIObj = activities[0];
					
					//Fills in attachments
					contactTrackingAPIObj.ActivityDocs.Fill();
				}
				if( contactTrackingAPIObj != null ) {
					//Fills VM using API Object
					CommonHelper.UpdateViewModel(contactTrackingAPIObj, _vmStoreObj, true);
					_vmStoreObj.ContactDateString = _vmStoreObj.ContactDate.GetDateAsFormattedString();
					if( _vmStoreObj.Completed.HasValue && _vmStoreObj.Completed == false ){
						_vmStoreObj.DateString = "";
					}else{
						_vmStoreObj.DateString = _vmStoreObj.Date.GetDateAsFormattedString();
					}
					// A missing due date gives an empty string here rather than a formatted null.
					_vmStoreObj.DueDateString = _vmStoreObj.DueDate.HasValue ? _vmStoreObj.DueDate.Value.GetDateAsFormattedString() : string.Empty;
					//Adds label for CurrentCustomerName
					_vmStoreObj.CurrentCustomerName = getIndividualCustomer(_vmStoreObj.MasterCustomerId, _vmStoreObj.SubCustomerId, _vmStoreObj.UserID, _vmStoreObj.ORGID, _vmStoreObj.ORGUNITID).LabelName;
				}
				//Adds the attachments of the entry.
				{
					for( int count = 0 ; contactTrackingAPIObj != null && count < contactTrackingAPIObj.ActivityDocs.Count ; count++ ){
						if( !_vmStoreObj.Attachments.Any(a => a.FileName.Equals(contactTrackingAPIObj.ActivityDocs[count].DocumentDescription) ) ){
							_vmStoreObj.Attachments.Add(new FileDetailViewModel{ FileName = contactTrackingAPIObj.ActivityDocs[count].DocumentDescription });
						}
					}
				}
				}
			}
			
			//True equals Edit mode is true
			//This flag is added here as the edit/create page requires this to be set before code set
			bool _origEditModeValue = _vmStoreObj.IsEditMode;
			
			// Issues are cleared on every call, so messages from an earlier request do not show on
			// a reloaded form.
			_vmStoreObj.Issues.Clear();
			// Added for Invalid char validation
			_vmStoreObj.InvalidCharsInUploadFileName = Utils.GetAppConfigValue<string>("InvalidCharsInUploadFileName", @"<>*%&:\\?");
			// Code lists are refreshed on every call, cached or not, and are passed the current
			// Topic, presumably so topic-dependent lists can follow it.
			UpdateCodeListOfVM(_vmStoreObj, contextData.UserID, contextData.ORGID, contextData.ORGUNITID, _vmStoreObj.Topic);
			
			//For each chooser
			UpdateChooserVMs(vmPath, _vmStoreObj, contextData.MasterCustomerId, contextData.SubCustomerId, contextData);
			
			Milerel.Web.Models.Core.Utility.CopyValues(contextData, _vmStoreObj);
			// CopyValues would overwrite IsEditMode with the request's value. It is restored from
			// the snapshot because the page needs the value that was set before the code lists
			// were built.
			_vmStoreObj.IsEditMode = _origEditModeValue;
			// This runs after CopyValues, so it sees the merged request values.
			FillContactTrackingMiscInfo(contextData, _vmStoreObj);
			//Update VmPath
			_vmStoreObj.VmPath = vmPath.Replace("-", ".");
			
			//Re-assigning the session.
			if ( persistState ){
				State.Session.Set<Milerel.Web.Models.Generated.CRM360.ConstituentCreateOrEditContactTrackingViewModel>(sessionKey, _vmStoreObj);
				State.Session.Set<Milerel.API.Generated.CustomerInfo.ContactTrackingActivities>(sessionKey + "_APIObj", activities);
			}
			return _vmStoreObj;
		}
		/// <summary>
		/// Looks up a staff user by id and returns the first match's email, or an empty string when
		/// no user matches.
		/// </summary>
		public string GetStaffEmail(ModuleContext contextData, string staffUserId){
			var users = (Milerel.API.Generated.PersonaSecurityInfo.PersonaSecurityUsers)Global.GetCollection(new Milerel.API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), Milerel.API.Core.Namespaces.PersonaSecurityInfo, "PersonaSecurityUsers");
			users.Filter.Add("UserId", staffUserId);
			users.Fill();
			if (users.Count > 0)
			{
				return users[0].EmailAddress;
			}
			return string.Empty;
		}
		
		public Milerel.Web.Models.Generated.CRM360.ConstituentCreateOrEditContactTrackingViewModel SaveConstituentCreateOrEditContactTrackingViewModel(string vmPath, bool persistState, Milerel.Web.Models.Generated.CRM360.ConstituentCreateOrEditContactTrackingViewModel contextData){
			
			string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
			
			
			//Declare a new instance of a ViewModel.
			//If the Session has already been set, this step is skipped and instead, the ViewModel is read from the Session.
			Milerel.Web.Models.Generated.CRM360.ConstituentCreateOrEditContactTrackingViewModel _vmStoreObj = null;
			
			if( persistState ){
				//Read from Session if the ViewModel has been saved.
				_vmStoreObj = State.Session.Get<Milerel.Web.Models.Generated.CRM360.ConstituentCreateOrEditContactTrackingViewModel>(sessionKey);
			}
			
			// Save never reads the API. It works on the cached form, or on a blank one when
			// nothing is cached, with the request values copied over it.
			if( _vmStoreObj == null ){
			
				//Declare a new instance of a ViewModel.
				_vmStoreObj = new Milerel.Web.Models.Generated.CRM360.ConstituentCreateOrEditContactTrackingViewModel();
				_vmStoreObj.ViewModelGuid = contextData.ViewModelGuid;
			}
			
			//True equals Edit mode is true
			//This flag is added here as the edit/create page requires this to be set before code set
			bool _origEditModeValue = _vmStoreObj.IsEditMode;
			
			// Unlike the edit path, no topic is passed here.
			UpdateCodeListOfVM(_vmStoreObj, contextData.UserID, contextData.ORGID, contextData.ORGUNITID);
			
			//For each chooser
			UpdateChooserVMs(vmPath, _vmStoreObj, contextData.MasterCustomerId, contextData.SubCustomerId, contextData);
			
			Milerel.Web.Models.Core.Utility.CopyValues(contextData, _vmStoreObj);
			_vmStoreObj.IsEditMode = _origEditModeValue;

			// Display strings are recomputed after CopyValues, so they reflect the submitted dates
			// rather than the cached ones.
			_vmStoreObj.ContactDateString = _vmStoreObj.ContactDate.GetDateAsFormattedString();
			if( _vmStoreObj.Completed.HasValue && _vmStoreObj.Completed == false ){
				_vmStoreObj.DateString = "";
			}else{
				_vmStoreObj.DateString = _vmStoreObj.Date.GetDateAsFormattedString();
			}
			_vmStoreObj.DueDateString = _vmStoreObj.DueDate.HasValue ? _vmStoreObj.DueDate.Value.GetDateAsFormattedString() : string.Empty;
			//Update VmPath
			_vmStoreObj.VmPath = vmPath.Replace("-", ".");
			
			//Re-assigning the session.
			if ( persistState ){
				// Only the form is saved here. The "_APIObj" entry written by the edit call stays
				// as it was.
				State.Session.Set<Milerel.Web.Models.Generated.CRM360.ConstituentCreateOrEditContactTrackingViewModel>(sessionKey, _vmStoreObj);
			}
			return _vmStoreObj;
		}
	}
}
