using System;
using System.Collections.Generic;
using System.Linq;
using Milerel.API.Core;
using Milerel.API.Generated.CustomerInfo;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.CRM360;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.UI.Action;
using TIMSS.API.Core;
using TIMSS.Enumerations;
using Milerel.Web.Controllers.Core;
using Milerel.Logging;
using ModuleContext = Milerel.Web.Models.Generated.CRM360.Contexts.ModuleContext;
using Utility = Milerel.Web.Models.Core.Utility;

namespace Milerel.Web.Repositories.Generated.Base
{
    public partial class CRM360Repository : BaseControllerRepository, ICRM360Repository
    {
        #region Public Methods
		// This function gets individual contact information data required by the various sections and stores it in a view model that is returned to the caller.
		public IndividualContactInformationViewModel GetIndividualContactInformationViewModel(string vmPath, bool persistState, ModuleContext contextData)
	    {
		    // The session key for this form is the view model GUID; the matching API object is
		    // stored under the same GUID with "_APIObj" appended, and the two are always written
		    // together.
		    var vmGuid = contextData.ViewModelGuid;
		    IndividualContactInformationViewModel viewModel = null;
		    CustomerCommunications apiObj = null;
		    if (vmGuid != null)
		    {
				// Get view model and API object from session using view model GUID.
			    viewModel = State.Session.Get<IndividualContactInformationViewModel>(vmGuid);
				apiObj = State.Session.Get<CustomerCommunications>(vmGuid + "_APIObj");
		    }
		    // A fresh form is built whenever no cached view model exists, even if an API object
		    // was found in the session; that API object is then replaced by a new collection.
		    if (viewModel == null)
		    {
                // Create a API object reference.
				apiObj = (CustomerCommunications)Global.GetCollection(new BusinessContext(this.UserID,this.ORGID,this.ORGUNITID),NamespaceEnum.CustomerInfo, "CustomerCommunications");

				// create a PHONE object
				apiObj.Add();
				// create a MOBILE object
				apiObj.Add();
				// create a FAX object
				apiObj.Add();
				// create a EMAIL object
				apiObj.Add();
				// create a WEB object
				apiObj.Add();
			  
				// Create a view model to be returned. 
				viewModel = new IndividualContactInformationViewModel();
				// Copy any values in contextData that match properties in the viewModel to the viewModel.
				Utility.CopyValues(contextData, viewModel);
                // Set country code default for phone
                viewModel.DefaultCountry = GetDefaultCountry(vmPath, persistState: false, context: contextData);

				// Use the API PhoneStructure object (available via the SecurityProfile object which was instantiated with the API object) to determine the mask for the default country.
				var phoneStucture = new PhoneStructureContext() { CountryCode = (string.IsNullOrEmpty(viewModel.DefaultCountry)) ? "USA" : viewModel.DefaultCountry };
				// When no default country is set, the phone mask is built for "USA", so the form
				// always gets a mask.
				viewModel.DefaultCountryMask = GetFormattedPhoneStructStr(vmPath, phoneStucture);

                // Populate the CommunicationDetail sub view models

                //Get All 5 communication related LookUpViewModel objects by calling GetCommunicationLocations and setting them in the respective Locations objects. 
                viewModel.PhoneCommunicationDetail.CommunicationLocations = GetCommunicationLocations(vmPath, persistState: true, contextData: contextData, commType: "PHONE");
                //Set the Location property to the value of LookUpViewModel.Code from the LookUpViewModel.ExtraInfo in the Locations object (PHONE) list where LookUpViewModel.ExtraInfo == true.
                viewModel.PhoneCommunicationDetail.Location = viewModel.PhoneCommunicationDetail.CommunicationLocations.FirstOrDefault(o => (bool?)o.ExtraInfo == true)?.Code;
                // Each communication type gets its own location list, and its preselected location
                // is the first entry whose ExtraInfo is true. If no entry is flagged, Location
                // stays null.
                viewModel.MobileCommunicationDetail.CommunicationLocations = GetCommunicationLocations(vmPath, persistState: true, contextData: contextData, commType: "MOBILE");
                viewModel.MobileCommunicationDetail.Location = viewModel.MobileCommunicationDetail.CommunicationLocations.FirstOrDefault(o => (bool?)o.ExtraInfo == true)?.Code;
                viewModel.FaxCommunicationDetail.CommunicationLocations = GetCommunicationLocations(vmPath, persistState: true, contextData: contextData, commType: "FAX");
                viewModel.FaxCommunicationDetail.Location = viewModel.FaxCommunicationDetail.CommunicationLocations.FirstOrDefault(o => (bool?)o.ExtraInfo == true)?.Code;
                viewModel.EmailCommunicationDetail.CommunicationLocations = GetCommunicationLocations(vmPath, persistState: true, contextData: contextData, commType: "EMAIL");
                viewModel.EmailCommunicationDetail.Location = viewModel.EmailCommunicationDetail.CommunicationLocations.FirstOrDefault(o => (bool?)o.ExtraInfo == true)?.Code;
                viewModel.WebCommunicationDetail.CommunicationLocations = GetCommunicationLocations(vmPath, persistState: true, contextData: contextData, commType: "WEB");
                viewModel.WebCommunicationDetail.Location = viewModel.WebCommunicationDetail.CommunicationLocations.FirstOrDefault(o => (bool?)o.ExtraInfo == true)?.Code;


                viewModel.Countries = GetActiveCountries(vmPath, persistState:false, context:contextData);
                viewModel.DefaultLocation = GetDefaultWorkLocation(vmPath, persistState:false, context:contextData);

				////API Properties to Set the values

                //PHONE

				apiObj[0].CommTypeCode = "PHONE";
				// This runs before the location check below, so that check sees the Location as it
				// stands after the API record and the detail are synced.
				CommonHelper.UpdateViewModel(apiObj[0], viewModel.PhoneCommunicationDetail,true);
                // When the location list is non-null but holds no entry with the chosen code,
                // including a null Location, the choice is cleared on both the view model and the
                // API record so they stay in step.
                if (viewModel.PhoneCommunicationDetail.CommunicationLocations != null && !viewModel.PhoneCommunicationDetail.CommunicationLocations.Any(c => c.Code.Equals(viewModel.PhoneCommunicationDetail.Location)))
                {
                    viewModel.PhoneCommunicationDetail.Location = default(string);
                    apiObj[0].CommLocationCode = default(string);
                }

                // ApiGuid is the only link between this detail and its API record. Save finds the
                // record by this GUID, not by position.
                viewModel.PhoneCommunicationDetail.ApiGuid = apiObj[0].Guid;

                //MOBILE

				apiObj[1].CommTypeCode = "MOBILE";
				CommonHelper.UpdateViewModel(apiObj[1], viewModel.MobileCommunicationDetail, true);
                if (viewModel.MobileCommunicationDetail.CommunicationLocations != null && !viewModel.MobileCommunicationDetail.CommunicationLocations.Any(c => c.Code.Equals(viewModel.MobileCommunicationDetail.Location)))
                {
                    viewModel.MobileCommunicationDetail.Location = default(string);
                    apiObj[1].CommLocationCode = default(string);
                }

                viewModel.MobileCommunicationDetail.ApiGuid = apiObj[1].Guid;
                //FAX

				apiObj[2].CommTypeCode = "FAX";
				CommonHelper.UpdateViewModel(apiObj[2], viewModel.FaxCommunicationDetail, true);
                if (viewModel.FaxCommunicationDetail.CommunicationLocations != null && !viewModel.FaxCommunicationDetail.CommunicationLocations.Any(c => c.Code.Equals(viewModel.FaxCommunicationDetail.Location)))
                {
                    viewModel.FaxCommunicationDetail.Location = default(string);
                    apiObj[2].CommLocationCode = default(string);
                }
                viewModel.FaxCommunicationDetail.ApiGuid = apiObj[2].Guid;

                //EMAIL

				apiObj[3].CommTypeCode = "EMAIL";
				CommonHelper.UpdateViewModel(apiObj[3], viewModel.EmailCommunicationDetail, true);
                if (viewModel.EmailCommunicationDetail.CommunicationLocations != null && !viewModel.EmailCommunicationDetail.CommunicationLocations.Any(c => c.Code.Equals(viewModel.EmailCommunicationDetail.Location)))
                {
                    viewModel.EmailCommunicationDetail.Location = default(string);
                    apiObj[3].CommLocationCode = default(string);
                }
                viewModel.EmailCommunicationDetail.ApiGuid = apiObj[3].Guid;

                //WEB

				apiObj[4].CommTypeCode = "WEB";
				CommonHelper.UpdateViewModel(apiObj[4], viewModel.WebCommunicationDetail, true);
                if (viewModel.WebCommunicationDetail.CommunicationLocations != null && !viewModel.WebCommunicationDetail.CommunicationLocations.Any(c => c.Code.Equals(viewModel.WebCommunicationDetail.Location)))
                {
                    viewModel.WebCommunicationDetail.Location = default(string);
                    apiObj[4].CommLocationCode = default(string);
                }
                viewModel.WebCommunicationDetail.ApiGuid = apiObj[4].Guid;

                //Checkboxes by default should be ticked for 5 of them

                viewModel.PhoneCommunicationDetail.IncludeInMobileDirectory = true;
                // Every directory checkbox starts ticked, but only on a newly built form. A cached
                // form keeps whatever the user chose.
                viewModel.MobileCommunicationDetail.IncludeInMobileDirectory = true;
                viewModel.FaxCommunicationDetail.IncludeInMobileDirectory = true;
                viewModel.EmailCommunicationDetail.IncludeInMobileDirectory = true;
                viewModel.WebCommunicationDetail.IncludeInMobileDirectory = true;


                viewModel.PhoneCommunicationDetail.IncludeInPrintDirectory = true;
                viewModel.MobileCommunicationDetail.IncludeInPrintDirectory = true;
                viewModel.FaxCommunicationDetail.IncludeInPrintDirectory = true;
                viewModel.EmailCommunicationDetail.IncludeInPrintDirectory = true;
                viewModel.WebCommunicationDetail.IncludeInPrintDirectory = true;


			}
            else
            {
                //Set the returned View Model GUID to the original value so anysubview models that relied on the value are not left with the Guid of a clone.
                viewModel.ViewModelGuid = contextData.ViewModelGuid; 

                //Populate LookUpViewModels in Communication Details
                viewModel.PhoneCommunicationDetail.CommunicationLocations =
                    GetCommunicationLocations(vmPath, persistState: true, contextData: contextData, commType: "PHONE");
                viewModel.MobileCommunicationDetail.CommunicationLocations = GetCommunicationLocations(vmPath,
                    persistState: true, contextData: contextData, commType: "MOBILE");
                viewModel.FaxCommunicationDetail.CommunicationLocations =
                    GetCommunicationLocations(vmPath, persistState: true, contextData: contextData, commType: "FAX");
                viewModel.EmailCommunicationDetail.CommunicationLocations = GetCommunicationLocations(vmPath,
                    persistState: true, contextData: contextData, commType: "EMAIL");
                viewModel.WebCommunicationDetail.CommunicationLocations = GetCommunicationLocations(vmPath,
                    persistState: true, contextData: contextData, commType: "WEB");


                viewModel.Countries = GetActiveCountries(vmPath, persistState: false,
                    context: contextData);
                viewModel.DefaultLocation = GetDefaultWorkLocation(vmPath, persistState: false,
                    context: contextData);
                viewModel.DefaultCountry = GetDefaultCountry(vmPath, persistState: false, context: contextData);

            }

            // Save objects in session using view model GUID and return said view model.
            if (persistState)
		    {
				// State is saved only when persistState is true. Without it, Save can find neither
				// the form nor its API records for this GUID.
				State.Session.Set(viewModel.ViewModelGuid, viewModel);
				State.Session.Set(viewModel.ViewModelGuid + "_APIObj", apiObj);
		    }
		    return viewModel;
	    }

		
		// This function preserves any data that was entered in a view model before a post back occurred.
		public void PreserveIndividualContactInformationViewModel(string vmPath, IndividualContactInformationViewModel viewModel)
	    {
		    // Posted values are merged only into a form that is already cached. If the cache is
		    // missing or the GUID is null, the posted values are dropped without error.
		    string vmGuid = viewModel.ViewModelGuid;
		    IndividualContactInformationViewModel viewModelCache = null;
			// Get the appropriate view model from the session.
		    if (vmGuid != null)
		    {
			    viewModelCache = State.Session.Get<IndividualContactInformationViewModel>(vmGuid);
			    if (viewModelCache != null)
			    {
				    // Copy values from viewModel to the cached version.
				    Utility.CopyValues(viewModel, viewModelCache);

				    // Update cached view model in the session.
				    State.Session.Set(vmGuid, viewModelCache);
			    }
		    }
	    }


		// This function saves the data in the view model to the database (or appropriate data source) using the data contracts of the API.
		public IndividualContactInformationViewModel SaveIndividualContactInformation(string vmPath, IndividualContactInformationViewModel viewModel)
	    {
		    string vmGuid;
		    IndividualContactInformationViewModel viewModelCache;
		    try
		    {
				// Get view model and API object from session using view model GUID and update view model with persisted or new API object.
				vmGuid = viewModel.ViewModelGuid;
				// This must be the same collection created in Get. The ApiGuid values in the view
				// model refer only to its records.
				CustomerCommunications apiObj = State.Session.Get<CustomerCommunications>(vmGuid + "_APIObj");

				// Restore control values from the cache.
				viewModelCache = State.Session.Get<IndividualContactInformationViewModel>(vmGuid);
				if (viewModelCache != null)
				{
					// Copy view model control values to the cached version.
					Utility.CopyValues(viewModel, viewModelCache);
					// CopyValues may overwrite these on the cached copy, so the posted GUID and
					// issues are put back explicitly before the cached copy replaces the posted
					// one.
					viewModelCache.ViewModelGuid = viewModel.ViewModelGuid;
					viewModelCache.Issues = viewModel.Issues;

					// Replace the view model passed in with the cached version.
					viewModel = viewModelCache;
				}

					//Find the records in apiObj and copy new values to it
					if (apiObj != null)
					{

							// Records are matched by the GUID handed out in Get, so the lookup
							// does not depend on where a record sits in the collection.
							var _customerCommunication = apiObj.Find(o => o.Guid == viewModel.PhoneCommunicationDetail.ApiGuid);
							// A type left blank keeps its record in the collection but marks it
							// SkipSave, so it is not written. Every record that is written is
							// marked primary and stamped with the form's customer ids.
							if (!string.IsNullOrEmpty(viewModel.PhoneCommunicationDetail.FormattedAddress))
							{
								_customerCommunication.MasterCustomerId = viewModel.MasterCustomerId;
								_customerCommunication.SubCustomerId = viewModel.SubCustomerId;
								_customerCommunication.PrimaryFlag = true;
								_customerCommunication.SkipSave = false;
								CommonHelper.UpdateBusinessObject(viewModel.PhoneCommunicationDetail, _customerCommunication);
							}
							else
							{
								_customerCommunication.SkipSave = true;
							}


							// The mobile record gets the same fill-or-skip treatment as phone.
							_customerCommunication = apiObj.Find(o => o.Guid == viewModel.MobileCommunicationDetail.ApiGuid);
							if (!string.IsNullOrEmpty(viewModel.MobileCommunicationDetail.FormattedAddress))
							{
								_customerCommunication.MasterCustomerId = viewModel.MasterCustomerId;
								_customerCommunication.SubCustomerId = viewModel.SubCustomerId;
								_customerCommunication.PrimaryFlag = true;
								_customerCommunication.SkipSave = false;
								CommonHelper.UpdateBusinessObject(viewModel.MobileCommunicationDetail, _customerCommunication);
							}
							else
							{
								_customerCommunication.SkipSave = true;
							}

							// The fax record gets the same fill-or-skip treatment as phone.
							_customerCommunication = apiObj.Find(o => o.Guid == viewModel.FaxCommunicationDetail.ApiGuid);
							if (!string.IsNullOrEmpty(viewModel.FaxCommunicationDetail.FormattedAddress))
							{
								_customerCommunication.MasterCustomerId = viewModel.MasterCustomerId;
								_customerCommunication.SubCustomerId = viewModel.SubCustomerId;
								_customerCommunication.PrimaryFlag = true;
								_customerCommunication.SkipSave = false;
								CommonHelper.UpdateBusinessObject(viewModel.FaxCommunicationDetail, _customerCommunication);
							}
							else
							{
								_customerCommunication.SkipSave = true;
							}


							// The e-mail record gets the same fill-or-skip treatment as phone.
							_customerCommunication = apiObj.Find(o => o.Guid == viewModel.EmailCommunicationDetail.ApiGuid);
							if (!string.IsNullOrEmpty(viewModel.EmailCommunicationDetail.FormattedAddress))
							{
								_customerCommunication.MasterCustomerId = viewModel.MasterCustomerId;
								_customerCommunication.SubCustomerId = viewModel.SubCustomerId;
								_customerCommunication.PrimaryFlag = true;
								_customerCommunication.SkipSave = false;
								CommonHelper.UpdateBusinessObject(viewModel.EmailCommunicationDetail, _customerCommunication);
							}
							else
							{
								_customerCommunication.SkipSave = true;
							}

							// The web record gets the same fill-or-skip treatment as phone.
							_customerCommunication = apiObj.Find(o => o.Guid == viewModel.WebCommunicationDetail.ApiGuid);
							if (!string.IsNullOrEmpty(viewModel.WebCommunicationDetail.FormattedAddress))
							{
								_customerCommunication.MasterCustomerId = viewModel.MasterCustomerId;
								_customerCommunication.SubCustomerId = viewModel.SubCustomerId;
								_customerCommunication.PrimaryFlag = true;
								_customerCommunication.SkipSave = false;
								CommonHelper.UpdateBusinessObject(viewModel.WebCommunicationDetail, _customerCommunication);
							}
							else
							{
								_customerCommunication.SkipSave = true;
							}

					// Copy validation issues to API version.
					this.sharedRepository.CopyValidationQuestionAnswersToAPI(viewModel.Issues, apiObj.ValidationIssues);
					// Issues are cleared only after being copied to the API. On failure, the list
					// is then rebuilt from the API's own issues, so any answers the user gave are
					// not listed twice.
					viewModel.Issues.Clear();

					// A single Save call writes every record that is not marked SkipSave.
					if (apiObj.Save())
				    {
					    // If everything succeeded remove the view model and the API object from the Session.
						State.Session.Remove(vmGuid);
						// Both keys are removed on success, so the next Get builds a fresh blank
						// form with new records and GUIDs.
						State.Session.Remove(vmGuid + "_APIObj");

						viewModel.ResultType = ResultType.success;
						viewModel.ResultMessage = "Communication records Saved successfully";
				    }
				    else
				    {
						// Save API object to session.
						viewModel.ResultType = ResultType.error;
						// On failure, the form and API object are saved back under the same GUID,
						// so a retry reuses the same records and their ApiGuid links.
						viewModel.ResultMessage = "Communication records Could not be Created!";
						// Add any validation issues.
						viewModel.Issues.AddRange(
						Enumerable.Range(0, apiObj.ValidationIssues.Count).Select(i => apiObj.ValidationIssues[i]).Select(
							validationIssue => sharedRepository.ConvertValidationIssue(validationIssue)));
						// The stored form now carries the API issues and the error result, and a
						// later Get for this GUID returns it unchanged apart from refreshed
						// lookups.
						State.Session.Set(vmGuid, viewModel);
					    State.Session.Set(vmGuid + "_APIObj", apiObj);
				    }
			    }
			    else
			    {
					viewModel.ResultType = ResultType.error;
					viewModel.ResultMessage = "Communication records could not be saved because the form data is no longer available.";
					viewModel.Issues.Add(new ErrorIssueViewModel { Message = viewModel.ResultMessage });
			    }
		    }
		    catch (Exception ex)
		    {
				// An exception leaves the session entries as they were. The raw exception message
				// is shown to the user both as an issue and in the result text.
				_logger.Error(ex.Message, ex);
				viewModel.Issues.Add(new ErrorIssueViewModel { Message = ex.Message });
				viewModel.ResultType = ResultType.error;
				viewModel.ResultMessage = "Communication records could not be saved due to following error: " + ex.Message;
		    }
		    // The form is returned in every path, and its ResultType tells success from failure.
		    return viewModel;
	    }

	#endregion

	}
}
