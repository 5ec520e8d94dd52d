/*
 * Handles three areas of the CRM360 repository: follow-up contact tracking, the credentials
 * lookup, and the company name-and-address view model. Contact tracking methods fill a
 * ContactTrackingActivities collection filtered by customer and activity id, then resolve or
 * delete the match and return its parent activity id. Credentials and view models are cached in
 * session state under keys built from SessionKey, vmPath or a ViewModelGuid, and are rebuilt when
 * the cache has nothing. The company view model is either created fresh with a default address
 * placeholder or reloaded from session. Reloaded models get their address lookup data refreshed,
 * then are merged with a chosen parent constituent and written back under the same guid.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using Milerel.API.Community;
using Milerel.API.Base;
using Milerel.API.Base.Lookups;
using TIMSS.Enumerations;
using Milerel.API.Core;
using Milerel.API.Generated.CustomerInfo;
using Milerel.Web.Controllers.Core;
using Milerel.Logging;
using Milerel.Web.Common;
using Milerel.Web.Models.Generated.CRM360;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Repositories.Shared;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.UI.Action;

using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;

using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.Web.Models.Shared.CustomerAddress;
using Milerel.Web.Models.Shared.CustomerAddress.Context;

namespace Milerel.Web.Repositories.Generated.Base
{
    public partial class CRM360Repository : BaseControllerRepository, ICRM360Repository
    {
        #region ContactTracking

        /// <summary>
        /// Builds the edit view model for a new follow-up record created under an existing contact
        /// tracking activity and, when persistState is set, caches it in session.
        /// </summary>
        private ConstituentCreateOrEditContactTrackingViewModel GetNewFollowUpContactTracking(string vmPath,bool persistState, Milerel.API.Base.CustomerInfo.ContactTrackingActivity parentContactTrackingAPIObj, ConstituentCreateOrEditContactTrackingViewModel contactTrackingVM, ContactTrackingActivities activities, ConstituentCreateOrEditContactTrackingViewModel contextData)
        {
            // The follow-up is created by the parent API object, then copies the parent's activity
            // id and both customer and reference ids so it belongs to the same customer as the
            // parent.
            ContactTrackingActivity contactTrackingActivity = parentContactTrackingAPIObj.AddFollowupRecord();

            contactTrackingActivity.ParentActivityId = parentContactTrackingAPIObj.CustomerActivityId;
            contactTrackingActivity.MasterCustomerId = parentContactTrackingAPIObj.MasterCustomerId;
            contactTrackingActivity.SubCustomerId = parentContactTrackingAPIObj.SubCustomerId; 
            contactTrackingActivity.ReferenceMasterCustomer = parentContactTrackingAPIObj.ReferenceMasterCustomer;
            contactTrackingActivity.ReferenceSubCustomer = parentContactTrackingAPIObj.ReferenceSubCustomer;
            
            // Code lists are refreshed for the new record's call topic code before the API values
            // are copied into the view model.
            UpdateCodeListOfVM(contactTrackingVM, contactTrackingVM.UserID, contactTrackingVM.ORGID, contactTrackingVM.ORGUNITID,
                                contactTrackingActivity.CallTopicCode, true);
            UpdateChooserVMs(vmPath, contactTrackingVM, contactTrackingVM.MasterCustomerId, contactTrackingVM.SubCustomerId,
                                contextData, 1);

            // After copying API values, the dates are rendered to display strings; a null DueDate
            // becomes an empty string rather than a formatted date.
            CommonHelper.UpdateViewModel(contactTrackingActivity, contactTrackingVM, true);
            contactTrackingVM.ContactDateString = contactTrackingVM.ContactDate.GetDateAsFormattedString();
            contactTrackingVM.DateString = contactTrackingVM.Date.GetDateAsFormattedString();
            contactTrackingVM.DueDateString = contactTrackingVM.DueDate.HasValue
                                                  ? contactTrackingVM.DueDate.Value.GetDateAsFormattedString()
                                                  : string.Empty;
            // Paths arrive with dashes and are stored dotted, for example "Crm-FollowUp" becomes
            // "Crm.FollowUp".
            contactTrackingVM.VmPath = vmPath.Replace("-", ".");
            contactTrackingVM.IsCommingFromFollowUp = true;
            // The view model and its activity collection are stored side by side, the collection
            // under the same key with "_APIObj" appended.
            string sessionKey = this.SessionKey + "." + contactTrackingVM.ViewModelGuid;
            if (persistState)
            {
                this.State.Session.Set(sessionKey, contactTrackingVM);
                this.State.Session.Set(sessionKey + "_APIObj", activities);
            }
            return contactTrackingVM;
        }

        /// <summary>
        /// Marks one contact tracking activity as resolved and returns its ParentActivityId, or 0
        /// when the collection cannot be created or no activity matches.
        /// </summary>
        public long MarkConstituentContactTrackingAsComplete(ModuleContext contextData, int ContactTrackingID)
        {
            ContactTrackingActivities objCollection = null;

            ContactTrackingActivity contactTrackingActivity = null;
            long retVal = 0;
            // The collection is created through Global for the caller's user and organization, and
            // is null-checked because the cast result can be null.
            objCollection = (ContactTrackingActivities)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), NamespaceEnum.CustomerInfo, "ContactTrackingActivities");

            if (objCollection != null)
            {
                // The three filters narrow the fill to the single activity with this id for this
                // customer; ids are passed as strings.
                objCollection.Filter.Add("MasterCustomerId", contextData.MasterCustomerId);
                objCollection.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());
                objCollection.Filter.Add("CustomerActivityId", ContactTrackingID.ToString());

                objCollection.Fill();

                if (objCollection.Count > 0)
                {
                    // The "as" cast leaves contactTrackingActivity null if the first item is not a
                    // ContactTrackingActivity, which skips the update below.
                    contactTrackingActivity = objCollection[0] as ContactTrackingActivity;
                }
                if (contactTrackingActivity != null)
                {
                    // The parent id is captured so the caller can return to the parent activity;
                    // the resolved date comes from the application's server clock, not the web
                    // server's.
                    contactTrackingActivity.ResolvedFlag = true;
                    retVal = contactTrackingActivity.ParentActivityId;
                    contactTrackingActivity.ResolvedDate = Global.App.ServerDateTime;
                    objCollection.Save();
                }
            }
            return retVal;
        }

        /// <summary>
        /// Deletes one contact tracking activity and returns the parent id read before deletion, or
        /// 0 when nothing was found; validation issues from the delete replace any issues already
        /// in the context.
        /// </summary>
        public long DeleteConstituentContactTracking(ModuleContext contextData, int ContactTrackingID, string vmPath)
        {
            ContactTrackingActivities objCollection = null;
            long retVal = 0;
            objCollection = (ContactTrackingActivities)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), NamespaceEnum.CustomerInfo, "ContactTrackingActivities");

            if (objCollection != null)
            {
                objCollection.Filter.Add("MasterCustomerId", contextData.MasterCustomerId);
                objCollection.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());
                objCollection.Filter.Add("CustomerActivityId", ContactTrackingID.ToString());

                objCollection.Fill();

                if (objCollection.Count > 0)
                {
                    // The parent id is read before DeleteActivityAndSave runs, because afterwards
                    // the record is no longer in the collection to read.
                    retVal = ((ContactTrackingActivity)objCollection[0]).ParentActivityId;
                }

                // DeleteActivityAndSave is called whether or not the fill found a match.
                objCollection.DeleteActivityAndSave(ContactTrackingID);

                if (objCollection.ValidationIssues.Count > 0)
                {
                    contextData.Issues.Clear();
                    // Issues are walked by index from 0 to Count-1, and each is converted to the
                    // web model through sharedRepository.
                    contextData.Issues.AddRange(Enumerable.Range(0, objCollection.ValidationIssues.Count).Select(i => objCollection.ValidationIssues[i]).Select(validationIssue => sharedRepository.ConvertValidationIssue(validationIssue)));
                }
            }
            return retVal;
        }

        #endregion

        #region Credentials
        /// <summary>
        /// Returns the active credential codes as lookup view models, cached per vmPath in session
        /// when persistState is set. defaultCredential is only filled when the lookup query
        /// actually runs, so on a cache hit it stays empty.
        /// </summary>
        public List<LookUpTypeViewModel> GetCredentials(string vmPath, bool persistState, ModuleContext context
												  , out string defaultCredential)
        {
            string sessionKey = this.SessionKey + "." + vmPath;
            List<LookUpTypeViewModel> retVal = null;
			defaultCredential = string.Empty;
            if (persistState)
            {
                retVal = this.State.Session.Get<List<LookUpTypeViewModel>>(sessionKey);
            }
            if (retVal == null)
            {
                // The query joins app_code to app_type on subsystem and type to read the active
                // credential codes; only CODE and DESCR are mapped below.
                ICodeItemList Table = LookupManager.GetCodeList(new BusinessContext(UserID, ORGID, ORGUNITID), LookupEnums.LookupType.SqlQuery, @"select CODE, AC.DESCR,APPTYPE.PRIMARY_CODE from app_code AC INNER JOIN APP_TYPE APPTYPE ON AC.SUBSYSTEM = APPTYPE.SUBSYSTEM AND AC.[TYPE] = APPTYPE.[TYPE]where AC.subsystem = 'CUS' and AC.[type]= 'CREDENTIALS' AND AC.ACTIVE_FLAG ='Y' ");
                if (Table != null)
                {
                    // A table with a null CodeList still yields its DefaultCode, but retVal stays
                    // null.
                    List<ICodeItemEntry> items = Table.CodeList;
					defaultCredential = Table.DefaultCode;
                    if (items != null)
                    {
                        retVal = new List<LookUpTypeViewModel>();
                        LookUpTypeViewModel model = null;
                        foreach (ICodeItemEntry item in items)
                        {
                            model = new LookUpTypeViewModel();
                            model.Code = item.Code;
                            model.Desc = item.Description;
                            retVal.Add(model);
                        }
                    }
                    if (persistState)
                        this.State.Session.Set(sessionKey, retVal);
                }
                if (persistState)
                    this.State.Session.Set(sessionKey, retVal);

            }

            return retVal;
        }
        #endregion

        #region ViewModel

        #region ConstituentInfonAndAddress
        /// <summary>
        /// Returns the company name-and-address view model. Without a MasterCustomerId a new model
        /// is built with a default address; otherwise the model is read from session by the
        /// context's ViewModelGuid, or created when missing. In either case BillTo and ShipTo are
        /// set and child paths are assigned before the model is cached.
        /// </summary>
        public CompanyNameAndAddressViewModel GetCompanyNameAndAddressViewModel(string vmPath, bool persistState, ModuleContext context)
        {
            CompanyNameAndAddressViewModel retVal = null;
            string sessionKey = string.Empty;
            CompanyCustomer customer = null;
            string defaultPrefixOnClassChange = "";
            string classCode = string.Empty;

            if (string.IsNullOrEmpty(context.MasterCustomerId))
            {
                retVal = GetNewCompanyNameAndAddressViewModel(vmPath, context, out customer) as CompanyNameAndAddressViewModel;
                retVal.VmPath = vmPath;

                // When no default country is configured, "USA" is used for the new address.
                string defaultCountryCode = base.GetDefaultCountry(UserID, ORGID, ORGUNITID);
				if (string.IsNullOrEmpty(defaultCountryCode))
					defaultCountryCode = "USA";
                // The default address from the new customer seeds both the address detail and
                // validation sub-models in SetAddressPlaceHolder.
                CustomerAddressDetail addressDetail = customer.CreateDefaultAddress();
                SetAddressPlaceHolder(context, retVal, addressDetail, defaultCountryCode);
                retVal.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.InConstituentCreatonContext = true;
               


                // A new model is cached under its own freshly created guid, because the context
                // has no customer yet.
                sessionKey = retVal.ViewModelGuid;

                // Constituent classes are loaded without caching, and the default class code they
                // return becomes the selected class.
                retVal.ConstituentClasses = GetConstituentClasses(vmPath, false, context, out classCode);
                retVal.ConstituentClass = classCode;
                retVal.DefaultPrefix = defaultPrefixOnClassChange;

            }
            else
            {

                // Existing customers are cached under the guid the client sends back in the
                // context.
                sessionKey = context.ViewModelGuid;
                retVal = this.State.Session.Get<CompanyNameAndAddressViewModel>(sessionKey);


                if (retVal == null)
                {
                    retVal = GetNewCompanyNameAndAddressViewModel(vmPath, context, out customer
                                                                ) as CompanyNameAndAddressViewModel;
                    if (persistState)
                        this.State.Session.Set(sessionKey, retVal);
                }
                else
                {
                    retVal.ViewModelGuid = context.ViewModelGuid;
                    string message = string.Empty;
                    if (retVal.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM != null)
                    {

                        // A cached model keeps user input but has its lookup data reloaded:
                        // countries, address types for the customer type, and field layout for the
                        // address's current country.
                        retVal.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.CountriesDataSource = this.sharedRepository.GetAllActiveCountries(this.UserID, this.ORGID, this.ORGUNITID);

                        retVal.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AllAddressTypes = this.sharedRepository.GetAllAddressTypes(this.UserID, this.ORGID, this.ORGUNITID, ref message, context.CustomerType);

                        retVal.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressFieldsStructureDetails = this.sharedRepository.GetAddressFieldDetails(this.UserID, this.ORGID, this.ORGUNITID, retVal.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.CurrentCountryCode, retVal.CustomerType);
                        // Address fields are enabled only when the constituent is linked to the
                        // parent's addresses; a null link flag counts as false.
                        retVal.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.EnableFields = retVal.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.LinkCustToParentAddrs.GetValueOrDefault();
                    }
                }

                retVal.ConstituentClasses = GetConstituentClasses(vmPath, false, context, out classCode);
                retVal.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.EnableFields = retVal.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.LinkCustToParentAddrs.GetValueOrDefault();

            }

            retVal.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.BillTo = true;
            retVal.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.ShipTo = true;
            SetAddressPlaceHolderConstituentPaths(context, retVal, vmPath);
            if (persistState)
                this.State.Session.Set(sessionKey, retVal);

            return retVal;
        }

        /// <summary>
        /// Creates the address placeholder sub-model for a new constituent and fills it from
        /// addressDetail. It does nothing if the model, address or context is null.
        /// </summary>
        private void SetAddressPlaceHolder(ModuleContext context, ConstituentNameAndAddressViewModel model, CustomerAddressDetail addressDetail, string countryCode)
        {
            if (model != null && addressDetail != null && context != null)
            {
                // The placeholder is requested with the status row and save/cancel buttons hidden,
                // because it is shown inside the larger constituent form.
                AddNewCustomerAddressPlaceHolderRequestContext requestContext = new AddNewCustomerAddressPlaceHolderRequestContext()
                {
                    CustomerType = context.CustomerType,
                    MasterCustomerId = context.MasterCustomerId,
                    SubCustomerId = context.SubCustomerId,
                    ShowAddressStatusRow = false,
                    ShowSaveCancelButton = false
                };
                // An empty country code falls back to "USA", matching the caller's fallback.
                requestContext.CountryCode = string.IsNullOrEmpty(countryCode) ? "USA" : countryCode; ;

                // With model.VmPath "Company", the path becomes
                // "Company-CustomerAddressPlaceHolderView" and then
                // "Company.CustomerAddressPlaceHolderView"; an empty VmPath gives
                // "CustomerAddressPlaceHolderView".
                string vmPath = string.IsNullOrEmpty(model.VmPath) ? "CustomerAddressPlaceHolderView" : model.VmPath + "-CustomerAddressPlaceHolderView";
                vmPath = vmPath.Replace("-", ".");

                model.CustomerAddressPlaceHolderInfoViewModel = this.sharedRepository.GetAddAddressPlaceHolderVM(vmPath, false, requestContext);
                if (model.CustomerAddressPlaceHolderInfoViewModel != null)
                {
                    // The same address detail is copied into both the editable address and the
                    // validation sub-model, and directory inclusion defaults to on for both print
                    // and web/mobile.
                    CommonHelper.UpdateViewModel(addressDetail, model.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail, true);
                    CommonHelper.UpdateViewModel(addressDetail, model.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM, true);
                    model.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.IncludeInPrintDirectory = true;
                    model.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.IncludeWebMobileDirectory = true;
                }
                model.CustomerAddressPlaceHolderInfoViewModel.ShowSaveCancelButton = false;
                model.CustomerAddressPlaceHolderInfoViewModel.ShowAddressStatusRow = false;
                // The country code is set after the copy so that the resolved request country wins
                // over whatever the address detail carried.
                model.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail.CountryCode = requestContext.CountryCode;

            }
        }

        /// <summary>
        /// Assigns dotted view model paths to the placeholder and its child sub-models under
        /// vmPath. For vmPath "X" the children get
        /// "X.CustomerAddressPlaceHolderView.ParentConstituentInfoView", ".AddressDetailView" and
        /// ".ValidateAddressInfoView".
        /// </summary>
        private void SetAddressPlaceHolderConstituentPaths(ModuleContext context, ConstituentNameAndAddressViewModel model, string vmPath)
        {
            if (model != null && context != null)
            {
                if (model.CustomerAddressPlaceHolderInfoViewModel != null)
                    model.CustomerAddressPlaceHolderInfoViewModel.VmPath = vmPath + ".CustomerAddressPlaceHolderView";
                if (model.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM != null)
                {
                    model.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.VmPath = model.CustomerAddressPlaceHolderInfoViewModel.VmPath + ".ParentConstituentInfoView";
                    // The parent constituent info takes its customer type from the context so
                    // parent searches match the constituent being edited.
                    model.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.CustomerType = context.CustomerType;
                }
                if (model.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM != null)
                    model.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.VmPath = model.CustomerAddressPlaceHolderInfoViewModel.VmPath + ".AddressDetailView";
                if (model.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM != null)
                {
                    model.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.VmPath = model.CustomerAddressPlaceHolderInfoViewModel.VmPath + ".ValidateAddressInfoView";
                    model.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.InConstituentCreatonContext = true;
                }
            }
        }

        /// <summary>
        /// Merges a posted company model with its cached copy after a parent constituent is picked,
        /// loads the parent's chosen or primary address into the cached copy, writes it back to
        /// session under the same guid and returns it.
        /// </summary>
        public CompanyNameAndAddressViewModel UpdateCompanyNameAndAddressViewModelWithParentConstituent(string vmPath, CompanyNameAndAddressViewModel viewModel)
        {
            string sessionKey = viewModel.ViewModelGuid;
            CompanyNameAndAddressViewModel cachedViewModel = this.State.Session.Get<CompanyNameAndAddressViewModel>(sessionKey);
            if (cachedViewModel != null)
            {
                Utility.CopyValues(viewModel, cachedViewModel, false);
                // The parent search uses the form's customer type so the address lookup below runs
                // for the right kind of customer.
                viewModel.ParentSearchContext.CustomerType = viewModel.CustomerType;

                // A positive SelectedAddressId loads that specific parent address; 0 or less falls
                // back to the parent's primary address.
                if (viewModel.ParentSearchContext.SelectedAddressId > 0)
                {
                    this.UpdateWithAddress(cachedViewModel, viewModel.ParentSearchContext);
                }
                else
                {
                    this.UpdateWithParentPrimaryAddress(cachedViewModel, viewModel.ParentSearchContext);
                }
                cachedViewModel.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.ParentConstituentMSID = viewModel.ParentSearchContext.ParentConstituentId;
                cachedViewModel.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.ParentConstituentName = viewModel.ParentSearchContext.ParentConstituentName;
                // A parent counts as selected whenever the search context carries a non-empty
                // parent id.
                cachedViewModel.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.IsParentConstituentSelected = !string.IsNullOrEmpty(viewModel.ParentSearchContext.ParentConstituentId);
                cachedViewModel.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.LinkCustToParentAddrs = viewModel.ParentSearchContext.LinkConstituentToParentAddress;
                cachedViewModel.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.CreateEmployeeEmployerRel = viewModel.ParentSearchContext.CreateEmployerEmployeeRel;
                // The single link flag drives field state on both the validation and address
                // detail sub-models, and the address detail is left out of edit mode.
                cachedViewModel.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.EnableFields = viewModel.ParentSearchContext.LinkConstituentToParentAddress;
                cachedViewModel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.EnableFields = viewModel.ParentSearchContext.LinkConstituentToParentAddress;
                cachedViewModel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.DisableFields = viewModel.ParentSearchContext.LinkConstituentToParentAddress;
                cachedViewModel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.IsEditMode = false;
               
                // The posted view model is passed as the context here, so its CustomerType is
                // copied onto the parent constituent info while paths are reset under vmPath.
                SetAddressPlaceHolderConstituentPaths(viewModel, cachedViewModel, vmPath);
            }
            this.State.Session.Set(sessionKey, cachedViewModel);
            return cachedViewModel;
        }
        #endregion
        #endregion
    }
}
