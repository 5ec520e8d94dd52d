/*
 * Handles the parent-linked address steps and follow-up contact tracking for the CRM360 views. The
 * view-model methods read the cached model from session under its ViewModelGuid and copy the
 * incoming values over it with CopyValues. Address data comes from the CustomerInfo
 * "CustomerAddressDetails" collection, fetched through Global.GetCollection with a BusinessContext
 * of user, organization and unit ids. That collection is then filtered, filled and mapped onto
 * placeholder or list models. The follow-up path loads one stored activity, resolves its call
 * topic texts, hands it to GetNewFollowUpContactTracking, and can keep the finished model in
 * session.
 */
using Milerel.API.Base.CustomerInfo;
using Milerel.API.Core;
using Milerel.API.Generated.CustomerInfo;
using Milerel.Logging;
using Milerel.ThirdPartyInterfaces;
using Milerel.Web.Common;
using Milerel.Web.Controllers;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.CRM360;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.CustomerAddress;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Repositories.Shared;
using Milerel.Web.UI.Action;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using TIMSS.Enumerations;
using TIMSS.Server.BusinessMessages.FileUploadDownload;

namespace Milerel.Web.Repositories.Generated.Base
{
	public partial class CRM360Repository : BaseControllerRepository, ICRM360Repository, IControllerRepository
	{
		/// <summary>
		/// Runs when the company view's parent-address link changes. It pushes the parent chosen in
		/// ParentSearchContext into the cached model's address placeholder and returns that cached
		/// model. If nothing was cached under the guid, it returns null.
		/// </summary>
		public Milerel.Web.Models.Generated.CRM360.CompanyNameAndAddressViewModel CompanyParentAddressLinkChanged(string vmPath, Milerel.Web.Models.Generated.CRM360.CompanyNameAndAddressViewModel viewModel)
		{
			
			// The guid is the session key, so the incoming model must carry the same guid that was
			// used when the model was first cached.
			string vmGuid = viewModel.ViewModelGuid;
			
			//Get the cached ViewModel
			Milerel.Web.Models.Generated.CRM360.CompanyNameAndAddressViewModel viewmodelCached = this.State.Session.Get<Milerel.Web.Models.Generated.CRM360.CompanyNameAndAddressViewModel>(vmGuid);
			
			//Copy the incoming viewmodel to the cached viemodel
			if(viewmodelCached != null)
				Milerel.Web.Models.Core.Utility.CopyValues(viewModel, viewmodelCached, false);
			
			

				//Update the individual customer model section (Replace with the same of individual parent)
				if(viewmodelCached != null)
				{ 
					// The parent id and name are taken from the incoming model's search context,
					// not from the cached copy.
					viewmodelCached.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.ParentConstituentMSID = viewModel.ParentSearchContext.ParentConstituentId;
					viewmodelCached.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.ParentConstituentName = viewModel.ParentSearchContext.ParentConstituentName;
					// Selection depends only on whether an id is present: an id of "" or null
					// gives false, and any non-empty id gives true.
					viewmodelCached.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.IsParentConstituentSelected = !string.IsNullOrEmpty(viewModel.ParentSearchContext.ParentConstituentId);			
					viewmodelCached.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.LinkCustToParentAddrs= viewModel.ParentSearchContext.LinkConstituentToParentAddress;
					
					// The link flag switches field enabling on both the validate section and the
					// detail section. When the customer is not linked to the parent's address, the
					// flags are false.
					viewmodelCached.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.EnableFields = viewModel.ParentSearchContext.LinkConstituentToParentAddress;
					viewmodelCached.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.EnableFields = viewModel.ParentSearchContext.LinkConstituentToParentAddress;
					viewmodelCached.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.DisableFields = viewModel.ParentSearchContext.LinkConstituentToParentAddress;
					// Edit mode is cleared on every link change, whatever the flag value.
					viewmodelCached.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.IsEditMode = false;
					
					// Runs after the placeholder flags are set, passing both models and vmPath so
					// the placeholder's view paths can be set for this view.
					SetAddressPlaceHolderConstituentPaths(viewModel, viewmodelCached, vmPath);			
					
				}
			
				//Populate the cache with the model
				this.State.Session.Set<Milerel.Web.Models.Generated.CRM360.CompanyNameAndAddressViewModel> (vmGuid, viewmodelCached);
			
			
			// This is the session-stored instance, which carries the copied values and the parent
			// changes.
			return viewmodelCached;	
				
		}
		
		/// <summary>
		/// Loads one address, chosen by SelectedAddressId, that belongs to the parent in the search
		/// context and fills the constituent model's placeholder with it.
		/// </summary>
		private void UpdateWithAddress(Milerel.Web.Models.Generated.CRM360.ConstituentNameAndAddressViewModel viewModel, Milerel.Web.Models.Generated.CRM360.Contexts.IndividualParentSearchContext searchContext)
		{
			//Get all addresses for customer
			Milerel.API.Generated.CustomerInfo.CustomerAddressDetails addressDetails = (Milerel.API.Generated.CustomerInfo.CustomerAddressDetails)Global.GetCollection(new Milerel.API.Core.BusinessContext(searchContext.UserID, searchContext.ORGID, searchContext.ORGUNITID), TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "CustomerAddressDetails");
			
			// Master id, sub id and address id together narrow the result to the single selected
			// address of that parent record.
			addressDetails.Filter.Add("MasterCustomerId", searchContext.ParentConstituentId);
			addressDetails.Filter.Add("SubCustomerId", searchContext.SubCustomerId.ToString());
			addressDetails.Filter.Add("CustomerAddressId", searchContext.SelectedAddressId.ToString());
			// Fill runs the query with the filters added above. An empty result leaves the model
			// unchanged.
			addressDetails.Fill();

			//Populate Address
			if(addressDetails != null && addressDetails.Count > 0) 
				PopulateAddress(viewModel, addressDetails, searchContext);							
		}
		
		/// <summary>
		/// Same flow as UpdateWithAddress, but picks the parent's primary address instead of an
		/// explicitly selected one.
		/// </summary>
		private void UpdateWithParentPrimaryAddress(Milerel.Web.Models.Generated.CRM360.ConstituentNameAndAddressViewModel viewModel, Milerel.Web.Models.Generated.CRM360.Contexts.IndividualParentSearchContext searchContext)
		{
			//Get all addresses for customer
			Milerel.API.Generated.CustomerInfo.CustomerAddressDetails addressDetails = (Milerel.API.Generated.CustomerInfo.CustomerAddressDetails)Global.GetCollection(new Milerel.API.Core.BusinessContext(searchContext.UserID, searchContext.ORGID, searchContext.ORGUNITID), TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "CustomerAddressDetails");
			
			addressDetails.Filter.Add("MasterCustomerId", searchContext.ParentConstituentId);
			addressDetails.Filter.Add("SubCustomerId", searchContext.SubCustomerId.ToString());
			// Priority sequence 0 marks the primary address. The same rule is used in
			// GetAddressDetails to split primary from secondary addresses.
			addressDetails.Filter.Add("PrioritySeq",  "0");
			addressDetails.Fill();
			
			//Populate Address
			if(addressDetails != null && addressDetails.Count > 0) 
				PopulateAddress(viewModel, addressDetails, searchContext);
		}
		
		/// <summary>
		/// Copies only the first record of the collection into the placeholder. Any further records
		/// are ignored. Nothing happens when the collection is empty, the first record has no
		/// Address, or the model is null.
		/// </summary>
		private void PopulateAddress(Milerel.Web.Models.Generated.CRM360.ConstituentNameAndAddressViewModel model, Milerel.API.Generated.CustomerInfo.CustomerAddressDetails addressDetails, Milerel.Web.Models.Generated.CRM360.Contexts.IndividualParentSearchContext searchContext)
		{
				//If there exists records then populate address
				if(addressDetails != null && addressDetails.Count() > 0) 
				{ 
				
					// Street-level data such as lines, city and postal code is read from the
					// nested Address. Customer-specific values such as label name, type code and
					// flags are read from the detail record.
					Milerel.API.Generated.CustomerInfo.CustomerAddress address = addressDetails[0].Address;
				
					if(address != null && model != null) 
					{
					    // Called before the field copies below, with the record's country code so
					    // the placeholder matches that country.
					    SetAddressPlaceHolder(searchContext, model, addressDetails[0], address.CountryCode);
					
						
						model.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.AddressTypeCode = addressDetails[0].AddressTypeCode;
						model.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.AddressStatus = addressDetails[0].AddressStatusCode;
						// CurrentAddressId records which address was loaded. GetAddressDetails for
						// individuals uses it later to mark that address as selected.
						model.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.CurrentAddressId = address.CustomerAddressId;
						model.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.CountryCode = address.CountryCode;
						model.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.AddressLine1 = address.Address1;
						model.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.AddressLine2 = address.Address2;
						model.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.AddressLine3 = address.Address3;
						model.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.AddressLine4 = address.Address4;
						model.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.City = address.City;
						model.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.County = address.County;
						model.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.PostalCode = address.PostalCode;
						model.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.MailStop = addressDetails[0].MailStop;
						model.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.LabelName = addressDetails[0].LabelName;
						model.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.PersonalLine = addressDetails[0].PersonalLine;
						model.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.AttentionLine = addressDetails[0].AttentionLine;
						model.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.State = address.State;
						model.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.JobTitle = addressDetails[0].JobTitle;
						model.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.CompanyName = addressDetails[0].CompanyName;
						// Bill-to and ship-to flags come from the parent's detail record.
						model.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.BillTo = addressDetails[0].BillToFlag;
						model.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.ShipTo = addressDetails[0].ShipToFlag;	
						// These four directory settings are fixed defaults and are not read from
						// the record: priority 0, not confidential, and listed in both the print
						// and the web/mobile directories.
						model.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.DirectoryPriority = 0;
						model.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.IsConfidential = false;
						model.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.IncludeInPrintDirectory = true;
						model.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.IncludeWebMobileDirectory = true;
						
					}
				}				
		}
		
		/// <summary>
		/// Builds the list of all addresses of the parent in the search context, split into primary
		/// and secondary, and marks the address currently held in the cached placeholder as
		/// selected. The cached model is updated with the incoming values and written back to
		/// session before the query runs.
		/// </summary>
		public Milerel.Web.Models.Shared.CustomerAddress.AddressesListViewModel GetAddressDetails(string vnPath, Milerel.Web.Models.Generated.CRM360.IndividualNameAndAddressViewModel viewModel)
		{
			string vmGuid = viewModel.ViewModelGuid;
			
			//Get the cached ViewModel
			Milerel.Web.Models.Generated.CRM360.IndividualNameAndAddressViewModel storeObj = this.State.Session.Get<Milerel.Web.Models.Generated.CRM360.IndividualNameAndAddressViewModel>(vmGuid);
			
			//Copy the incoming viewmodel to the cached viewmodel
			if(storeObj != null)
			{
				// The third argument to CopyValues is false here, as in the other calls in this
				// class.
				Milerel.Web.Models.Core.Utility.CopyValues(viewModel, storeObj, false);
				
				//Set inthe session
				this.State.Session.Set<Milerel.Web.Models.Generated.CRM360.IndividualNameAndAddressViewModel>(vmGuid, storeObj);	
			}

			//Get all addresses for customer
			Milerel.API.Generated.CustomerInfo.CustomerAddressDetails addressDetails = (Milerel.API.Generated.CustomerInfo.CustomerAddressDetails)Global.GetCollection(new Milerel.API.Core.BusinessContext(viewModel.UserID, viewModel.ORGID, viewModel.ORGUNITID), TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "CustomerAddressDetails");
			
			// No address-id or priority filter is added, so every address of that parent
			// master/sub record is returned.
			addressDetails.Filter.Add("MasterCustomerId", viewModel.ParentSearchContext.ParentConstituentId);
			addressDetails.Filter.Add("SubCustomerId", viewModel.ParentSearchContext.SubCustomerId.ToString());
			addressDetails.Fill();
			
			// With no records, the model comes back with neither PrimaryAddress nor
			// SecondaryAddresses set.
			Milerel.Web.Models.Shared.CustomerAddress.AddressesListViewModel model = new Milerel.Web.Models.Shared.CustomerAddress.AddressesListViewModel();
			
			//Populate Address
			if(addressDetails != null && addressDetails.Count > 0) 
			{
				// The secondary list is created only when at least one record exists. The
				// selection step below relies on this.
				model.SecondaryAddresses = new List<Milerel.Web.Models.Shared.CustomerAddress.AddressInfoVM>();
				//populate all addresses
				for(int index =0; index < addressDetails.Count; index++)
				{
					Milerel.API.Generated.CustomerInfo.CustomerAddress address = addressDetails[index].Address;
					
					Milerel.Web.Models.Shared.CustomerAddress.AddressInfoVM addresInfo = new Milerel.Web.Models.Shared.CustomerAddress.AddressInfoVM();
					
                    // A record with PrioritySeq 0 becomes PrimaryAddress, and all others are
                    // appended as secondaries. If several records have 0, the last one read stays
                    // primary and the earlier ones appear in neither place.
                    if (addressDetails[index].PrioritySeq == 0)
                    {
                        // The instance is placed in the model before its fields are filled; the
                        // assignments below still reach it because the model holds the reference.
                        model.PrimaryAddress = addresInfo;
                    }
                    else
                    {
                        model.SecondaryAddresses.Add(addresInfo); 
                    }
					
					// CusAddressID is the key used below to match the cached CurrentAddressId.
					addresInfo.CusAddressID = address.CustomerAddressId;
					addresInfo.CountryCode = address.CountryCode;
					addresInfo.AddressLine1 = address.Address1;
					addresInfo.AddressLine2 = address.Address2;
					addresInfo.AddressLine3 = address.Address3;
					addresInfo.AddressLine4 = address.Address4;
					addresInfo.City = address.City;
					addresInfo.County = address.County;
					addresInfo.PostalCode = address.PostalCode;
					addresInfo.MailStop = addressDetails[index].MailStop;
					addresInfo.PersonalLine = addressDetails[index].PersonalLine;
					addresInfo.AttentionLine = addressDetails[index].AttentionLine;
					addresInfo.LabelName = addressDetails[index].LabelName;
					addresInfo.State = address.State;
					addresInfo.JobTitle = addressDetails[index].JobTitle;
					addresInfo.CompanyName = addressDetails[index].CompanyName;
					// Status is taken from the nested Address here, while the type code comes from
					// the detail record.
					addresInfo.AddressStatus = address.AddressStatusCode;
					addresInfo.AddressTypeCode = addressDetails[index].AddressTypeCode;
					// For the "BLANK" type code, a custom formatted text built from the address id
					// is added on top of the normal fields.
					if (addressDetails[index].AddressTypeCode.Equals("BLANK"))
					{
						addresInfo.CustomFormattedAddress = Milerel.Web.Models.Shared.Utility.GetBlankAddressText(address.CustomerAddressId);
					}					
				}

				// Selection runs only when a cached placeholder exists with a non-zero
				// CurrentAddressId. With id 0 or no cache, nothing is marked.
				if (storeObj != null && storeObj.CustomerAddressPlaceHolderInfoViewModel != null && storeObj.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM != null && storeObj.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.CurrentAddressId != 0) 
				{
					// Example: with CurrentAddressId 42 and secondaries 41 and 42, address 42 is
					// marked. With CurrentAddressId 99 and no secondary matching it, the primary
					// is marked if one exists.
					if (model.SecondaryAddresses.Any(a => a.CusAddressID.Equals(storeObj.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.CurrentAddressId)))
					{
						// Any has already confirmed a match, so FirstOrDefault finds the first
						// secondary with that id.
						var address = model.SecondaryAddresses.FirstOrDefault(a => a.CusAddressID.Equals(storeObj.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.CurrentAddressId));
						address.IsSelected = true;
					}
					else if(model.PrimaryAddress != null)
					{ 						
						model.PrimaryAddress.IsSelected = true;
					}
				}
			}
			
			// The list model is new on each call and is not stored in session.
			return model;
		}
		
		/// <summary>
		/// Company version of the address list. It builds the same primary and secondary split from
		/// the parent in ParentSearchContext. Unlike the individual version, it neither writes the
		/// cached model back to session nor marks a selected address.
		/// </summary>
		public Milerel.Web.Models.Shared.CustomerAddress.AddressesListViewModel GetAddressDetails(string vnPath, Milerel.Web.Models.Generated.CRM360.CompanyNameAndAddressViewModel viewModel)
		{
			// The guid locates the cached company model so the incoming values can be copied onto
			// it.
			string vmGuid = viewModel.ViewModelGuid;
			
			//Get the cached ViewModel
			Milerel.Web.Models.Generated.CRM360.CompanyNameAndAddressViewModel storeObj = this.State.Session.Get<Milerel.Web.Models.Generated.CRM360.CompanyNameAndAddressViewModel>(vmGuid);
			
			//Copy the incoming viewmodel to the cached viewmodel
			if(storeObj != null)
				Milerel.Web.Models.Core.Utility.CopyValues(viewModel, storeObj, false);

			//Get all addresses for customer
			Milerel.API.Generated.CustomerInfo.CustomerAddressDetails addressDetails = (Milerel.API.Generated.CustomerInfo.CustomerAddressDetails)Global.GetCollection(new Milerel.API.Core.BusinessContext(viewModel.UserID, viewModel.ORGID, viewModel.ORGUNITID), TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "CustomerAddressDetails");
			
			// Filters on master and sub id only, so every address of the parent is returned.
			addressDetails.Filter.Add("MasterCustomerId", viewModel.ParentSearchContext.ParentConstituentId);
			addressDetails.Filter.Add("SubCustomerId", viewModel.ParentSearchContext.SubCustomerId.ToString());
			addressDetails.Fill();
			
			// A fresh list model is returned on every call. With no records, PrimaryAddress and
			// SecondaryAddresses both stay unset.
			Milerel.Web.Models.Shared.CustomerAddress.AddressesListViewModel model = new Milerel.Web.Models.Shared.CustomerAddress.AddressesListViewModel();
			
			//Populate Address
			if(addressDetails != null && addressDetails.Count > 0) 
			{
				// Created only when records exist, so callers see a null secondary list for a
				// parent with no addresses.
				model.SecondaryAddresses = new List<Milerel.Web.Models.Shared.CustomerAddress.AddressInfoVM>();
				//populate all addresses
				for(int index =0; index < addressDetails.Count; index++)
				{
					Milerel.API.Generated.CustomerInfo.CustomerAddress address = addressDetails[index].Address;
					
					Milerel.Web.Models.Shared.CustomerAddress.AddressInfoVM addresInfo = new Milerel.Web.Models.Shared.CustomerAddress.AddressInfoVM();
					
                    // PrioritySeq 0 marks the primary address, as in the individual overload. The
                    // last such record wins if there are several.
                    if (addressDetails[index].PrioritySeq == 0)
                    {
                        model.PrimaryAddress = addresInfo;
                    }
                    else
                    {
                        model.SecondaryAddresses.Add(addresInfo); 
                    }
					
					// Mapping matches the individual overload field for field.
					addresInfo.CusAddressID = address.CustomerAddressId;
					addresInfo.CountryCode = address.CountryCode;
					addresInfo.AddressLine1 = address.Address1;
					addresInfo.AddressLine2 = address.Address2;
					addresInfo.AddressLine3 = address.Address3;
					addresInfo.AddressLine4 = address.Address4;
					addresInfo.City = address.City;
					addresInfo.County = address.County;
					addresInfo.PostalCode = address.PostalCode;
					addresInfo.MailStop = addressDetails[index].MailStop;
					addresInfo.PersonalLine = addressDetails[index].PersonalLine;
					addresInfo.AttentionLine = addressDetails[index].AttentionLine;
					addresInfo.LabelName = addressDetails[index].LabelName;
					addresInfo.State = address.State;
					addresInfo.JobTitle = addressDetails[index].JobTitle;
					addresInfo.CompanyName = addressDetails[index].CompanyName;
					addresInfo.AddressStatus = address.AddressStatusCode;
					addresInfo.AddressTypeCode = addressDetails[index].AddressTypeCode;
					// For the "BLANK" type code, the custom formatted text comes from the address
					// id.
					if (addressDetails[index].AddressTypeCode.Equals("BLANK"))
					{
						addresInfo.CustomFormattedAddress = Milerel.Web.Models.Shared.Utility.GetBlankAddressText(address.CustomerAddressId);
					}					
				}
			}
			
			// IsSelected is never set on this path.
			return model;
		}
		
		/// <summary>
		/// {Function}  This method download selected file for the website.
		/// </summary>
		/// <returns>Byte array</returns>
		/// <remarks></remarks>		
		public byte[] DownloadFile(string fileName, string customerActivityId)
		{
			// The request is an Attachment resource, keyed by the file name and the activity id,
			// and the call's bytes are returned unchanged.
			return Milerel.ThirdPartyInterfaces.FileOperation.DownLoadFile(TIMSS.Server.BusinessMessages.FileUploadDownload.UploadResourceType.Attachment, fileName, customerActivityId.ToString());
		}
		
		/// <summary>Creating a Follow-up contact tracking.</summary>
		/// <remarks>Initializes a follow-up contact tracking from an existing activity</remarks>
		public Milerel.Web.Models.Generated.CRM360.ConstituentCreateOrEditContactTrackingViewModel CreateFollowUpContactTracking(string vmPath, bool persistState, Milerel.Web.Models.Generated.CRM360.ConstituentCreateOrEditContactTrackingViewModel contextData)
		{
			// The new model begins as a copy of contextData, so user, organization, unit and
			// customer ids carry over to it.
			Milerel.Web.Models.Generated.CRM360.ConstituentCreateOrEditContactTrackingViewModel  model = new Milerel.Web.Models.Generated.CRM360.ConstituentCreateOrEditContactTrackingViewModel();
			// These stay null unless the lookup below finds the source activity. A null activity
			// skips the whole follow-up setup.
			Milerel.API.Generated.CustomerInfo.ContactTrackingActivities contactTrackingActivities = null;
			Milerel.API.Generated.CustomerInfo.ContactTrackingActivity contactTrackingActivity = null;
			Milerel.Web.Models.Core.Utility.CopyValues(contextData, model, false);
			
			 // Loads contact tracking activities in the business context of the incoming model.
			 contactTrackingActivities = (Milerel.API.Base.CustomerInfo.ContactTrackingActivities)Global.GetCollection(new Milerel.API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "ContactTrackingActivities");
			if(contactTrackingActivities != null)
			{
				// ContactTrackingID is matched against CustomerActivityId, and together with
				// master and sub id it points to at most the single source activity that is used.
				contactTrackingActivities.Filter.Add("MasterCustomerId", contextData.MasterCustomerId);
				contactTrackingActivities.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());
				contactTrackingActivities.Filter.Add("CustomerActivityId", contextData.ContactTrackingID.ToString());
				contactTrackingActivities.Fill();
				if (contactTrackingActivities.Count > 0)
				{
					// Only the first match is used as the activity being followed up.
					contactTrackingActivity =  contactTrackingActivities[0];
				}
			}
			if(contactTrackingActivity != null)
			{
				Milerel.Web.Models.Generated.CRM360.ContactTrackingVM contactTrackingVM = new Milerel.Web.Models.Generated.CRM360.ContactTrackingVM();
			
				// The activity's values are copied into a display view model, which is then given
				// formatted date strings and the activity's Guid.
				Milerel.Web.UI.Action.CommonHelper.UpdateViewModel(contactTrackingActivity, contactTrackingVM, true);
				contactTrackingVM.ContactDateString = contactTrackingVM.ContactDate.GetDateAsFormattedString();
				contactTrackingVM.DueDateString = contactTrackingVM.DueDate.GetDateAsFormattedString();
				contactTrackingVM.ViewModelGuid = contactTrackingActivity.Guid;
				// A call topic code is turned into its description through the CallTopicCode code
				// list, matched without regard to case. Example: "sales" matches a code "SALES".
				// If no code matches, the raw code is shown as the description.
				if (!string.IsNullOrEmpty(contactTrackingVM.CallTopic))
				{
					var callTopicsList = this.GetCodeListByProperty(model.UserID, model.ORGID, model.ORGUNITID, "CustomerInfo.ContactTrackingActivities.CallTopicCode").Collection;
				 
					if (callTopicsList != null && callTopicsList.Any(c => c.Code.Equals(contactTrackingVM.CallTopic, StringComparison.InvariantCultureIgnoreCase)))
					{
						contactTrackingVM.CallTopicDesc = callTopicsList.FirstOrDefault(c => c.Code.Equals(contactTrackingVM.CallTopic, StringComparison.InvariantCultureIgnoreCase)).Desc;
					}
					else
					{
						contactTrackingVM.CallTopicDesc = contactTrackingVM.CallTopic;
					}
				}
				// The organization and unit are always in the criteria. The topic code is added
				// only when a subtopic also has to be resolved, because subtopic codes are looked
				// up within their parent topic.
				Dictionary<string, object> criteria = new Dictionary<string, object> {  {"OrganizationId", model.ORGID}, {"OrganizationUnitId", model.ORGUNITID}};
				// Subtopic descriptions are resolved only when both topic and subtopic are
				// present, with the same case-insensitive match and the same fallback to the raw
				// code.
				if (!string.IsNullOrEmpty(contactTrackingVM.CallTopic) && !string.IsNullOrEmpty(contactTrackingVM.CallSubTopic))
				{
					criteria.Add("CallTopicCode",  contactTrackingVM.CallTopic);
					var callSubTopicsList = this.GetCodeListByProperty(model.UserID, model.ORGID, model.ORGUNITID, "CustomerInfo.ContactTrackingActivities.CallTopicSubcode", criteria).Collection;
					if (callSubTopicsList != null && callSubTopicsList.Any(c => c.Code.Equals(contactTrackingVM.CallSubTopic, StringComparison.InvariantCultureIgnoreCase)))
					{
						var subTopic =  callSubTopicsList.FirstOrDefault(c => c.Code.Equals(contactTrackingVM.CallSubTopic, StringComparison.InvariantCultureIgnoreCase));
						if (subTopic != null)
						{
							contactTrackingVM.CallSubTopicDesc = subTopic.Desc;
						}
					}
					else
					{
						contactTrackingVM.CallSubTopicDesc = contactTrackingVM.CallSubTopic;
					}

				}

				// The source activity is shown in the model's list, ahead of the follow-up setup.
				model.ContactTrackingVMList.Add(contactTrackingVM);

				// The follow-up is built under a child path: vmPath with
				// "-AddNewConstituentContactTrackingView" appended. The call receives the source
				// activity, its collection and both models.
				GetNewFollowUpContactTracking(vmPath + "-" + "AddNewConstituentContactTrackingView", persistState, contactTrackingActivity as Milerel.API.Base.CustomerInfo.ContactTrackingActivity, model, contactTrackingActivities, contextData);
			}
			
			// Runs whether or not the source activity was found.
			FillContactTrackingMiscInfo(contextData,model);
			
			// Dashes become dots, so "A-B" is stored as VmPath "A.B".
			model.VmPath = vmPath.Replace("-",".");
			// Session key format is SessionKey, a dot, then the model's guid. The model is written
			// there only when persistState is true.
			string vmStateKey = this.SessionKey + "." + model.ViewModelGuid;

			if (persistState)
				this.State.Session.Set<Milerel.Web.Models.Generated.CRM360.ConstituentCreateOrEditContactTrackingViewModel>(vmStateKey, model);

			return model;
		}
	}
}
