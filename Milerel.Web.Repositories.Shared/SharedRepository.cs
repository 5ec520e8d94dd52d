/*
 * Builds and saves the view models behind the shared customer screens: address entry and listing,
 * credit card and EFT profiles, favorites, batch choosing, and the validation-issue dialogs they
 * all use. Most public methods follow one pattern. They read a view model from session, often with
 * its business object collection under the same key plus "_APIObj", where the key is SessionKey
 * plus a view-model guid or path. They run Utility.CopyValues from the posted model onto it, fill
 * it from API collections and cached lookups, and write it back when persistState is set. Saves go
 * through SaveBusinessObjectCollection, which applies the user's answers to earlier validation
 * questions, saves, and on failure turns the unanswered issues into dialog models through
 * ConvertValidationIssue. Keys already answered are kept under "_respondedIssueKeys" so those
 * questions are not shown again, and paged lists fetch one row past MaxRecordsReturn to learn
 * whether more rows exist.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Milerel.ThirdPartyInterfaces;
using Milerel.Web.Common;
using Milerel.Web.UI.Action;
using Milerel.Web.Common.Models;
using Milerel.API.Base.Lookups;
using Milerel.API.Generated.CustomerInfo;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared.CustomerAddress;
using Milerel.Web.Models.Shared.CustomerAddress.Context;
using TIMSS.Enumerations;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using static Milerel.API.Core.CCProcessingInterface;
using static Milerel.API.Core.ICCProcessingInterface;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.Web.Models.Shared.CustomerCreditCard;
using Milerel.API.Generated.AccountingInfo;
using Milerel.Web.Models.Shared.Shared;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.Persona;
using Milerel.Web.Models.Shared.CustomerEft;
using Milerel.API.Generated.PersonaSecurityInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.Web.Models.Shared.Favorites;
using Milerel.Owin.Security.MixedAuth;

using DuplicateCustomerInfo = Milerel.ValidationIssueAdditionalInfo.DuplicateCustomerInfo;
using Utility = Milerel.Web.Models.Core.Utility;

using WebCommon = Milerel.Web.Common; //Disambiguation
using Utils = Milerel.Web.Common.Utils;

namespace Milerel.Web.Repositories.Shared
{
    /// <summary>
    /// SessionKey and State, with its Session store, come from BaseControllerRepository; every
    /// session key built in this class starts with SessionKey, so two screens with different guids
    /// or paths never share an entry.
    /// </summary>
    public class SharedRepository : BaseControllerRepository, ISharedRepository
    {
        /// <summary>
        /// One chooser repository per instance of this class. Its State is assigned from this
        /// repository's State just before first use (in GetXMLGenericLookUpViewModel and
        /// GetGenericLookUpViewModel), so both repositories read and write the same session store.
        /// </summary>
        private IChooserRepository chooserRepostiory = new ChooserRepository();

        private static object _lockObject = new object();

        /// <summary>
        /// Returns a warning text when a batch is currently open, the FAR parameter
        /// USR_POS_AUTO_CREATE_BATCH equals "Y" in any case, and IsPOSBatch reports no POS record
        /// for that batch; in every other case it returns an empty string, never null.
        /// </summary>
        public virtual string GetPOSMessage(string UserID, string OrgID, string OrgUnitID)
        {
            string posMessage = string.Empty;

            // The && chain short-circuits, so the cached parameter is read only when a batch id is
            // set, and the POS lookup runs only when both earlier conditions hold; an empty
            // CurrentBatchId costs no lookups at all.
            if (!string.IsNullOrEmpty(WebCommon.Utils.CurrentBatchId) &&
                string.Equals(DRATATIXCachedApplicationParameter.GetCachedData(new BusinessContext(UserID, OrgID, OrgUnitID), OrgID, OrgUnitID,
                  "FAR", "USR_POS_AUTO_CREATE_BATCH")?.ParameterValue, "Y", StringComparison.InvariantCultureIgnoreCase) && 
                !API.Community.OrderInfo.CommunityOrderCommon.IsPOSBatch(UserID, OrgID, OrgUnitID, WebCommon.Utils.CurrentBatchId))
            {
                //The POS record for the current batch is missing!
                posMessage = string.Format("POS information for {0} is not filled in.", WebCommon.Utils.CurrentBatchId);
            }

            return posMessage;
        }

        /// <summary>
        /// Refreshes an address detail model after its country or address type changed, working
        /// only on the posted model: nothing is read from or written to session here, whatever
        /// persistState says. The same posted object is returned with its field layout and state
        /// list rebuilt for the posted country.
        /// </summary>
        public virtual AddressDetailInfoVM RefreshCustomerAddressPOCOnBCCAddresstypeChangeOnly(string vmPath, bool persistState, AddressDetailInfoVM contextData)
        {
            string queryKey = SessionKey + ((BaseViewModel)contextData).ViewModelGuid;

            AddressDetailInfoVM retVal = null;

            retVal = contextData;

            if (retVal != null)
            {
                // The field layout depends on the country, because GetAddressFieldDetails combines
                // the country's field rules with customer-type rules; here no customer type is
                // passed, only the country.
                retVal.AddressFieldsStructureDetails = GetAddressFieldDetails(((BaseViewModel)contextData).UserID, ((BaseViewModel)contextData).ORGID,
                                              ((BaseViewModel)contextData).ORGUNITID,contextData.AddressDetail.CountryCode, null);
                // States are reloaded because the state lookup is keyed by CountryCode; after a
                // country change the old list would offer states of the previous country.
                retVal.States = GetAllActiveStates(((BaseViewModel)contextData).UserID, 
                                                   ((BaseViewModel)contextData).ORGID, 
                                                   ((BaseViewModel)contextData).ORGUNITID,
                                                   contextData.AddressDetail.CountryCode);
                retVal.AddressDetail.AddressTypeCode = contextData.AddressDetail.AddressTypeCode;
            }

            return retVal;
        }

        /// <summary>
        /// Reworks the place holder that CreateCustomerAddressPlaceHolder stored under SessionKey +
        /// guid after the user changes country or address type. It only does work with persistState
        /// true: without it null is returned, and with it but no stored entry null is returned and
        /// null is written back under that key.
        /// </summary>
        public virtual CustomerAddressPlaceHolderInfoVM RefreshCustomerAddressPlaceHolderInfoVMOnCountryAndAddressTypeChange(string vmPath, bool persistState, CustomerAddressPlaceHolderInfoVM contextData)
        {
            string queryKey = SessionKey + ((BaseViewModel)contextData).ViewModelGuid;

            CustomerAddressPlaceHolderInfoVM retVal = null;

            if (persistState)
            {
                // The stored place holder is the base; the posted one only carries the fields the
                // form sent.
                retVal = State.Session.Get<CustomerAddressPlaceHolderInfoVM>(queryKey);
            }

            if (retVal != null)
            {
                // Utility.CopyValues runs from the posted model onto the stored one first, so the
                // lookups below use the newly chosen country; CustomerType is read from the merged
                // model.
                Utility.CopyValues(contextData, retVal, false);
                retVal.AddressDetailInfoVM.AddressFieldsStructureDetails = GetAddressFieldDetails(((BaseViewModel)contextData).UserID, ((BaseViewModel)contextData).ORGID,
                                                                          ((BaseViewModel)contextData).ORGUNITID, contextData.AddressDetailInfoVM.AddressDetail.CountryCode, retVal.CustomerType);
                retVal.AddressDetailInfoVM.States = GetAllActiveStates(
                    ((BaseViewModel)contextData).UserID, ((BaseViewModel)contextData).ORGID, ((BaseViewModel)contextData).ORGUNITID, contextData.AddressDetailInfoVM.AddressDetail.CountryCode);

                // An address type of exactly "BLANK" (case-sensitive Equals) turns the
                // parent-address link off, and all three field flags below are then taken from
                // that link, which is now false.
                if (retVal.AddressDetailInfoVM.AddressDetail.AddressTypeCode.Equals("BLANK"))
                {
                      retVal.ParentConstituentInfoVM.LinkCustToParentAddrs = false;
                      retVal.ValidateAddressInfoVM.EnableFields = retVal.ParentConstituentInfoVM.LinkCustToParentAddrs.GetValueOrDefault();
                      retVal.AddressDetailInfoVM.EnableFields = retVal.ParentConstituentInfoVM.LinkCustToParentAddrs.GetValueOrDefault();
                      retVal.AddressDetailInfoVM.DisableFields = retVal.ParentConstituentInfoVM.LinkCustToParentAddrs.GetValueOrDefault();
                }
            }

            if (retVal != null) retVal.VmPath = vmPath;

            // Written back under the same guid key so the next event raised on this screen reads
            // the refreshed model.
            if (persistState) State.Session.Set(queryKey, retVal);

            return retVal;
        }

        /// <summary>
        /// Runs Utility.CopyValues from the posted model onto the stored place holder, refreshes
        /// layout and states, and copies a parent's address into it when the constituent is linked
        /// to a parent. A chosen parent address wins and forces the link on; otherwise a set link
        /// copies the parent's primary address. Like the other refresh methods it needs
        /// persistState and a stored model, else it returns null.
        /// </summary>
        public virtual CustomerAddressPlaceHolderInfoVM RefreshAddressWithParentData(string vmPath, bool persistState, CustomerAddressPlaceHolderInfoVM contextData)
        {
            string queryKey = SessionKey + ((BaseViewModel)contextData).ViewModelGuid;

            CustomerAddressPlaceHolderInfoVM retVal = null;

            if (persistState)
            {
                retVal = State.Session.Get<CustomerAddressPlaceHolderInfoVM>(queryKey);
            }

            if (retVal != null)
            {
                Utility.CopyValues(contextData, retVal, false);
                retVal.AddressDetailInfoVM.AddressFieldsStructureDetails = GetAddressFieldDetails(((BaseViewModel)contextData).UserID, ((BaseViewModel)contextData).ORGID,
                                                                          ((BaseViewModel)contextData).ORGUNITID, contextData.AddressDetailInfoVM.AddressDetail.CountryCode, retVal.CustomerType);
                retVal.AddressDetailInfoVM.States = GetAllActiveStates(
                    ((BaseViewModel)contextData).UserID, ((BaseViewModel)contextData).ORGID, ((BaseViewModel)contextData).ORGUNITID, contextData.AddressDetailInfoVM.AddressDetail.CountryCode);
                // Example: SelectedAddressId 42 loads that one parent address and sets
                // LinkCustToParentAddrs true; SelectedAddressId 0 with the link true loads the
                // parent's primary address (PrioritySeq 0); 0 with the link false or null changes
                // no address fields.
                if (contextData.ParentConstituentInfoVM.SelectedAddressId > 0)
                {
                    UpdateWithAddress(retVal, contextData.ParentConstituentInfoVM);
                    // The link flag is set on the posted object, which the three flag assignments
                    // below read, so picking a parent address also puts the fields into the linked
                    // state.
                    contextData.ParentConstituentInfoVM.LinkCustToParentAddrs = true;

                }
                else if (contextData.ParentConstituentInfoVM.LinkCustToParentAddrs.GetValueOrDefault())
                {
                    UpdateWithParentPrimaryAddress(retVal, contextData.ParentConstituentInfoVM);
                }

                // The label takes the constituent's name in this branch even after a parent
                // address was copied; CopyOnlyAddressPart does not set LabelName.
                retVal.AddressDetailInfoVM.AddressDetail.LabelName = retVal.ConstituentName;
                // EnableFields and DisableFields all receive the same link value;
                // GetValueOrDefault turns a null link into false.
                retVal.ValidateAddressInfoVM.EnableFields = contextData.ParentConstituentInfoVM.LinkCustToParentAddrs.GetValueOrDefault();
                retVal.AddressDetailInfoVM.EnableFields = contextData.ParentConstituentInfoVM.LinkCustToParentAddrs.GetValueOrDefault();
                retVal.AddressDetailInfoVM.DisableFields = contextData.ParentConstituentInfoVM.LinkCustToParentAddrs.GetValueOrDefault();
            }

            if (retVal != null) retVal.VmPath = vmPath;

            if (persistState) State.Session.Set(queryKey, retVal);

            return retVal;
        }


        /// <summary>
        /// Lists every address detail row of the customer, splitting them into the primary address
        /// (PrioritySeq 0) and the others. Nothing is read from or stored in session; the result is
        /// built fresh and returned.
        /// </summary>
        public virtual AddressesListViewModel GetAllAddressListingForCustomer(string vmpath, bool persistState, ModuleContext contextData)
        {

            string queryKey = SessionKey + ((BaseViewModel)contextData).ViewModelGuid;

            CustomerAddressDetails apiCollection = (CustomerAddressDetails)Global.GetCollection(new BusinessContext(((BaseViewModel)contextData).UserID, ((BaseViewModel)contextData).ORGID,
                                          ((BaseViewModel)contextData).ORGUNITID), NamespaceEnum.CustomerInfo, CustomerAddressDetails.ClassName);

            // SubCustomerId is an int in the context, so it is turned into a string for the
            // filter, as in every filter of this class that uses it.
            apiCollection.Filter.Add(CustomerAddressDetail.Properties.MasterCustomerId, contextData.MasterCustomerId);
            apiCollection.Filter.Add(CustomerAddressDetail.Properties.SubCustomerId, contextData.SubCustomerId.ToString());

            apiCollection.Fill();

            AddressesListViewModel retVal = new AddressesListViewModel();

            // With no rows SecondaryAddresses and PrimaryAddress stay as the new model built them;
            // the listing still gets its path and guids below.
            if (apiCollection != null && apiCollection.Count > 0)
            {
                retVal.SecondaryAddresses = new List<AddressInfoVM>();

                for (int i = 0; i < apiCollection.Count; i++)
                {
                    var apiAddress = apiCollection[i].Address;
                    AddressInfoVM addressInfoVM = new AddressInfoVM();

                    // PrioritySeq 0 marks the primary address; when several rows carry 0, the last
                    // one read is the one kept as PrimaryAddress.
                    if (apiCollection[i].PrioritySeq == 0)
                    {
                        retVal.PrimaryAddress = addressInfoVM;
                    }
                    else
                    {
                        retVal.SecondaryAddresses.Add(addressInfoVM);
                    }
                    // Street lines, city, county, state, postal code, country and status come from
                    // the nested Address; mail stop, personal and attention lines, label, job
                    // title, company and type come from the detail row itself.
                    addressInfoVM.CusAddressID = apiAddress.CustomerAddressId;
                    addressInfoVM.CountryCode = apiAddress.CountryCode;
                    addressInfoVM.AddressLine1 = apiAddress.Address1;
                    addressInfoVM.AddressLine2 = apiAddress.Address2;
                    addressInfoVM.AddressLine3 = apiAddress.Address3;
                    addressInfoVM.AddressLine4 = apiAddress.Address4;
                    addressInfoVM.City = apiAddress.City;
                    addressInfoVM.County = apiAddress.County;
                    addressInfoVM.PostalCode = apiAddress.PostalCode;
                    addressInfoVM.MailStop = apiCollection[i].MailStop;
                    addressInfoVM.PersonalLine = apiCollection[i].PersonalLine;
                    addressInfoVM.AttentionLine = apiCollection[i].AttentionLine;
                    addressInfoVM.LabelName = apiCollection[i].LabelName;
                    addressInfoVM.State = apiAddress.State;
                    addressInfoVM.JobTitle = apiCollection[i].JobTitle;
                    addressInfoVM.CompanyName = apiCollection[i].CompanyName;
                    addressInfoVM.AddressStatus = apiAddress.AddressStatusCode;
                    addressInfoVM.AddressTypeCode = apiCollection[i].AddressTypeCode;

                    // For BLANK-type addresses the display text comes from GetBlankAddressText by
                    // address id instead of from the address lines.
                    if (apiCollection[i].AddressTypeCode.Equals("BLANK"))
                    {
                        addressInfoVM.CustomFormattedAddress = Milerel.Web.Models.Shared.Utility.GetBlankAddressText(apiAddress.CustomerAddressId);
                    }
                }

            }

            // Path and both guids are copied so the view can post back to this listing and return
            // results to its caller.
            retVal.VmPath = vmpath;
            retVal.CallerViewModelGuid = ((BaseViewModel)contextData).CallerViewModelGuid;
            retVal.ViewModelGuid = ((BaseViewModel)contextData).ViewModelGuid;

            return retVal;

        }

        /// <summary>
        /// Rebuilds the generic lookup (chooser) inside the stored place holder from the posted
        /// chooser, then runs Utility.CopyValues from the posted model onto the place holder. It
        /// needs persistState and a stored model; otherwise it returns null.
        /// </summary>
        public virtual CustomerAddressPlaceHolderInfoVM SaveAndLoadChooser(string vmPath, bool persistState, CustomerAddressPlaceHolderInfoVM contextData)
        {
            string queryKey = SessionKey + ((BaseViewModel)contextData).ViewModelGuid;

            CustomerAddressPlaceHolderInfoVM retVal = null;

            if (persistState)
            {
                retVal = State.Session.Get<CustomerAddressPlaceHolderInfoVM>(queryKey);
            }

            if (retVal != null)
            {
                // The chooser is rebuilt from the posted chooser before CopyValues runs; the
                // posted model is the source in both steps.
                UpdateChooserVMs(vmPath, retVal, contextData.MasterCustomerId, contextData.SubCustomerId, contextData);
                Utility.CopyValues(contextData, retVal, false);
            }

            // An empty vmPath falls back to CustomerAddressPlaceHolderView; otherwise dashes
            // become dots, the separator the view-model paths use.
            if (retVal != null) retVal.VmPath = string.IsNullOrEmpty(vmPath) ? "CustomerAddressPlaceHolderView" : vmPath.Replace("-", ".");

            if (persistState) State.Session.Set(queryKey, retVal);

            return retVal;
        }



        /// <summary>
        /// Replaces the place holder's GenericLookUpViewModel with one rebuilt from the posted
        /// chooser, without session caching (persistState false). The new chooser gets the place
        /// holder's guid as CallerViewModelGuid, so its result returns to the place holder.
        /// </summary>
        private void UpdateChooserVMs(string vmPath, CustomerAddressPlaceHolderInfoVM storeObj, string masterCustomerId, int subCustoemerId, CustomerAddressPlaceHolderInfoVM contextData, int level = 0)
        {
            // Path: with an empty vmPath just GenericLookUpControlView; otherwise the parent path
            // at the given level (from Utility.GetParentVMPath) plus ".GenericLookUpControlView".
            storeObj.GenericLookUpViewModel = GetXMLGenericLookUpViewModel(string.IsNullOrEmpty(vmPath) ? "GenericLookUpControlView" : Utility.GetParentVMPath(vmPath, level) + ".GenericLookUpControlView", false, contextData.GenericLookUpViewModel);
            storeObj.GenericLookUpViewModel.CallerViewModelGuid = ((BaseViewModel)contextData).ViewModelGuid;
        }



        /// <summary>
        /// Returns a chooser model for the posted chooser. With no posted chooser or an empty
        /// ChooserName an empty GenericLookUpViewModel comes back and nothing is cached. Otherwise
        /// the session copy under SessionKey.vmPath.guid is reused when persistState allows;
        /// failing that the chooser repository builds a fresh one with both flags true.
        /// </summary>
        private GenericLookUpViewModel GetXMLGenericLookUpViewModel(string vmPath, bool persistState, GenericLookUpViewModel contextData)
        {
            Dictionary<string, string> dicDependentFields = new Dictionary<string, string>();

            // The contextData != null part of the second test is always true once the first test
            // failed, so this line returns an empty model exactly when there is no chooser or no
            // ChooserName.
            if (contextData == null || (contextData != null && string.IsNullOrEmpty(contextData.ChooserName))) return new GenericLookUpViewModel();

            string queryKey = this.SessionKey + "." + vmPath + "." + ((BaseViewModel)contextData).ViewModelGuid;
            GenericLookUpViewModel retVal = null;

            if (persistState) retVal = this.State.Session.Get<GenericLookUpViewModel>(queryKey);

            if (retVal == null)
            {
                // Assigned once, on first use, so the chooser repository stores its data in this
                // repository's session.
                if (chooserRepostiory.State == null) chooserRepostiory.State = State;
                // The fresh chooser takes the posted model's guid and path so the view keeps
                // addressing the same instance.
                retVal = chooserRepostiory.GetGenericLookUpViewModel(vmPath, true, true, contextData);
                ((BaseViewModel)retVal).ViewModelGuid = ((BaseViewModel)contextData).ViewModelGuid;
                ((BaseViewModel)retVal).VmPath = ((BaseViewModel)contextData).VmPath;
            }

            // Posted values are copied onto the chooser in both cases, fresh or cached, and only
            // then is the path normalised to dots.
            Utility.CopyValues(contextData, retVal, false);
            ((BaseViewModel)retVal).VmPath = vmPath.Replace("-", ".");

            if (persistState) this.State.Session.Set(queryKey, retVal);

            return retVal;

        }

        /// <summary>
        /// Copies one chosen parent address into the place holder: street, city, country and type
        /// through CopyOnlyAddressPart, the validation section through
        /// CommonHelper.UpdateViewModel, then the web and mobile directory, print directory and
        /// confidential flags. When no row matches, the model is left unchanged.
        /// </summary>
        private void UpdateWithAddress(CustomerAddressPlaceHolderInfoVM model, ParentConstituentInfoVM contextData)
        {
            CustomerAddressDetails customerAddressCollection = (CustomerAddressDetails)Global.GetCollection(new BusinessContext(((BaseViewModel)contextData).UserID, ((BaseViewModel)contextData).ORGID,
                                           ((BaseViewModel)contextData).ORGUNITID), NamespaceEnum.CustomerInfo, CustomerAddressDetails.ClassName);

            customerAddressCollection.Filter.Add(CustomerAddressDetail.Properties.MasterCustomerId, contextData.ParentConstituentMSID);
            customerAddressCollection.Filter.Add(CustomerAddressDetail.Properties.SubCustomerId, contextData.ParentConstituentSubID.ToString());
            // Filtering by the parent's master and sub id as well as the address id limits the
            // choice to that parent's own addresses.
            customerAddressCollection.Filter.Add(CustomerAddressDetail.Properties.CustomerAddressId, contextData.SelectedAddressId.ToString());

            customerAddressCollection.Fill();
            if (customerAddressCollection != null && customerAddressCollection.Count > 0)
            {
                CopyOnlyAddressPart(customerAddressCollection[0], model.AddressDetailInfoVM.AddressDetail);
                CommonHelper.UpdateViewModel(customerAddressCollection[0], model.ValidateAddressInfoVM, true);
                model.ValidateAddressInfoVM.IncludeWebMobileDirectory = customerAddressCollection[0].WebMobileDirectory;
                model.ValidateAddressInfoVM.IncludeInPrintDirectory = customerAddressCollection[0].DirectoryFlag;
                model.ValidateAddressInfoVM.IsConfidential = customerAddressCollection[0].ConfidentialFlag;
            }
        }

        /// <summary>
        /// Same copy as UpdateWithAddress, but it picks the parent's primary address and also sets
        /// the model's link flag: the posted value when there is one, else true. When the parent
        /// has no primary address, neither the model nor the link flag changes.
        /// </summary>
        private void UpdateWithParentPrimaryAddress(CustomerAddressPlaceHolderInfoVM model, ParentConstituentInfoVM contextData)
        {
            CustomerAddressDetails customerAddressCollection = (CustomerAddressDetails)Global.GetCollection(new BusinessContext(((BaseViewModel)contextData).UserID, ((BaseViewModel)contextData).ORGID,
                                           ((BaseViewModel)contextData).ORGUNITID), NamespaceEnum.CustomerInfo, CustomerAddressDetails.ClassName);

            customerAddressCollection.Filter.Add(CustomerAddressDetail.Properties.MasterCustomerId, contextData.ParentConstituentMSID);
            customerAddressCollection.Filter.Add(CustomerAddressDetail.Properties.SubCustomerId, contextData.ParentConstituentSubID.ToString());
            // PrioritySeq "0" selects the primary address, the same meaning
            // GetAllAddressListingForCustomer gives it.
            customerAddressCollection.Filter.Add(CustomerAddressDetail.Properties.PrioritySeq, "0");
            customerAddressCollection.Fill();

            if (customerAddressCollection != null && customerAddressCollection.Count > 0)
            {
                if (customerAddressCollection != null && customerAddressCollection.Count > 0)
                {
                    CopyOnlyAddressPart(customerAddressCollection[0], model.AddressDetailInfoVM.AddressDetail);
                    CommonHelper.UpdateViewModel(customerAddressCollection[0], model.ValidateAddressInfoVM, true);
                    model.ValidateAddressInfoVM.IncludeWebMobileDirectory = customerAddressCollection[0].WebMobileDirectory;
                    model.ValidateAddressInfoVM.IncludeInPrintDirectory = customerAddressCollection[0].DirectoryFlag;
                    model.ValidateAddressInfoVM.IsConfidential = customerAddressCollection[0].ConfidentialFlag;

                    // A null link on the posted parent section is read as linked, because the
                    // primary address was just copied in.
                    if (contextData.LinkCustToParentAddrs.HasValue)
                        model.ParentConstituentInfoVM.LinkCustToParentAddrs = contextData.LinkCustToParentAddrs.Value;
                    else
                        model.ParentConstituentInfoVM.LinkCustToParentAddrs = true;
                }
            }
        }

        /// <summary>
        /// Copies only the address id, location fields and type. Label, attention, mail stop,
        /// company and the option flags of the target are left alone, which is why callers set the
        /// flags separately.
        /// </summary>
        private void CopyOnlyAddressPart(CustomerAddressDetail customerAddressDetail, AddressInfoVM addressDetailVM)
        {
            addressDetailVM.CusAddressID = customerAddressDetail.CustomerAddressId;
            addressDetailVM.AddressLine1 = customerAddressDetail.Address.Address1;
            addressDetailVM.AddressLine2 = customerAddressDetail.Address.Address2;
            addressDetailVM.AddressLine3 = customerAddressDetail.Address.Address3;
            addressDetailVM.AddressLine4 = customerAddressDetail.Address.Address4;
            addressDetailVM.AddressLine4 = customerAddressDetail.Address.Address4;
            addressDetailVM.PostalCode = customerAddressDetail.Address.PostalCode;
            addressDetailVM.City = customerAddressDetail.Address.City;
            addressDetailVM.County = customerAddressDetail.Address.County;
            addressDetailVM.CountryCode = customerAddressDetail.Address.CountryCode;
            addressDetailVM.State = customerAddressDetail.Address.State;
            addressDetailVM.AddressTypeCode = customerAddressDetail.AddressTypeCode;
        }
        /// <summary>
        /// Builds with persistState false, so a place holder cached under SessionKey.vmPath by
        /// GetAddAddressPlaceHolderVM is not reused here, then stamps the customer ids, constituent
        /// name, customer type and the two display switches from the request.
        /// </summary>
        public virtual CustomerAddressPlaceHolderInfoVM CreateCustomerAddressPlaceHolder(string vmPath, bool persistState, AddNewCustomerAddressPlaceHolderRequestContext contextData)
        {
            // A fresh place holder every time; it is kept under the guid that the refresh, link
            // and update calls read it back from.
            CustomerAddressPlaceHolderInfoVM model = GetAddAddressPlaceHolderVM(vmPath, false, contextData);
            model.MasterCustomerId = contextData.MasterCustomerId;
            model.SubCustomerId = contextData.SubCustomerId;
            model.ConstituentName = contextData.ConstituentName;
            model.CustomerType = contextData.CustomerType;
            model.ShowSaveCancelButton = contextData.ShowSaveCancelButton;
            model.ShowAddressStatusRow = contextData.ShowAddressStatusRow;

            if (persistState) State.Session.Set(SessionKey + model.ViewModelGuid, model);

            return model;
        }

        /// <summary>
        /// Builds a new place holder in edit mode for an existing address. The address row is
        /// loaded by CusAddressID; its country, when found, drives the field layout and state list,
        /// else the posted country does. The row's id and type are kept as CurrentAddressId and
        /// CurrentAddressTypeCode, which UpdateAddress prefers when it looks up the row to change.
        /// </summary>
        public virtual CustomerAddressPlaceHolderInfoVM GetEditAddressPlaceHolderVM(string vmPath, bool persistState, CustomerAddressPlaceHolderInfoVM contextData)
        {
            CustomerAddressPlaceHolderInfoVM model = new CustomerAddressPlaceHolderInfoVM();
            Utility.CopyValues<ModuleContext>(contextData, model, false);
            model.ViewModelGuid = contextData.ViewModelGuid;
            model.ShowSaveCancelButton = contextData.ShowSaveCancelButton;
            model.ShowAddressStatusRow = contextData.ShowAddressStatusRow;

            AddressInfoVM address = contextData.AddressDetailInfoVM.AddressDetail;
            CustomerAddressDetail apiObj = GetCustomerAddressDetailFromAPI(model.UserID, model.ORGID, model.ORGUNITID, address.CusAddressID.ToString());
            // The stored country wins over the posted one, so the form opens with the layout of
            // the address as saved.
            string countryCode = apiObj != null ? apiObj.Address.CountryCode : address.CountryCode;

            // Child section paths hang under vmPath with dashes turned to dots, so each section
            // posts to its own part of the screen.
            model.ParentConstituentInfoVM.VmPath = (vmPath + ".ParentConstituentInfoView").Replace("-", ".");
            model.ValidateAddressInfoVM.VmPath = (vmPath + ".ValidateAddressInfoView").Replace("-", ".");
            model.AddressDetailInfoVM = GetAddressDetail(vmPath + ".AddressDetailView", false, model.MasterCustomerId, model.SubCustomerId, model.UserID, model.ORGID,
                                                         model.ORGUNITID, countryCode, address.CusAddressID.ToString(), model.CustomerType, model.ParentConstituentInfoVM);
            // Kept apart from AddressDetail: if the user later picks another address type,
            // UpdateAddress still finds the original row by these two values.
            model.AddressDetailInfoVM.CurrentAddressId = address.CusAddressID;
            model.AddressDetailInfoVM.CurrentAddressTypeCode = apiObj != null ? apiObj.AddressTypeCode : address.AddressTypeCode;

            // Option flags are copied only when the row loaded; otherwise the validation section
            // keeps the values it was built with.
            if (apiObj != null)
            {
                CommonHelper.UpdateViewModel(apiObj, model.ValidateAddressInfoVM, true);
                model.ValidateAddressInfoVM.BillTo = apiObj.BillToFlag;
                model.ValidateAddressInfoVM.ShipTo = apiObj.ShipToFlag;
                model.ValidateAddressInfoVM.IncludeWebMobileDirectory = apiObj.WebMobileDirectory;
                model.ValidateAddressInfoVM.IncludeInPrintDirectory = apiObj.DirectoryFlag;
                model.ValidateAddressInfoVM.IsConfidential = apiObj.ConfidentialFlag;
            }

            model.IsEditMode = true;
            model.VmPath = vmPath;

            // Stored under SessionKey + guid, the key UpdateAddress and the refresh methods read.
            if (persistState) State.Session.Set(SessionKey + model.ViewModelGuid, model);

            return model;
        }

        /// <summary>
        /// Creates an empty add-address place holder: a parent section, a validation section and an
        /// address detail section for a new address (empty id) in the requested country and
        /// customer type. With persistState the model is cached under SessionKey.vmPath, and a
        /// cached model is returned as it was apart from its path.
        /// </summary>
        public virtual CustomerAddressPlaceHolderInfoVM GetAddAddressPlaceHolderVM(string vmPath, bool persistState, AddNewCustomerAddressPlaceHolderRequestContext contextData)
        {
            string queryKey = SessionKey + "." + vmPath;

            CustomerAddressPlaceHolderInfoVM model = null;

            // This cache is keyed by path, not by guid, unlike the SessionKey + guid entry the
            // create, refresh and update calls use.
            if (persistState) model = State.Session.Get<CustomerAddressPlaceHolderInfoVM>(queryKey);

            if (model == null)
            {
                model = new CustomerAddressPlaceHolderInfoVM();

                // The parent section is built first so it can be handed to GetAddressDetail and
                // then attached to the model.
                ParentConstituentInfoVM parentConstituentInfoVM = new ParentConstituentInfoVM()
                {
                    VmPath = (vmPath + "." + "ParentConstituentInfoView").Replace("-", ".")
                };
                model.ValidateAddressInfoVM = new ValidateAddressInfoVM() { VmPath = (vmPath+ ".ValidateAddressInfoView").Replace("-", ".") };

                model.AddressDetailInfoVM = GetAddressDetail(string.IsNullOrEmpty(vmPath) ? "AddressDetailView" : vmPath + ".AddressDetailView",
                                                             false,contextData.MasterCustomerId, contextData.SubCustomerId,
                                                    ((BaseViewModel)contextData).UserID, ((BaseViewModel)contextData).ORGID,
                                                    ((BaseViewModel)contextData).ORGUNITID, contextData.CountryCode, string.Empty, contextData.CustomerType,parentConstituentInfoVM);
                model.ParentConstituentInfoVM = parentConstituentInfoVM;
                // Both guids come from the request so later events can find this model in session
                // under SessionKey + guid.
                model.ViewModelGuid = ((BaseViewModel)contextData).ViewModelGuid;
                model.CallerViewModelGuid = ((BaseViewModel)contextData).CallerViewModelGuid;
            }

            model.VmPath = vmPath;

            if (persistState) State.Session.Set(queryKey, model);

            return model;
        }

        /// <summary>
        /// Builds the address detail section: edit mode with the stored address when cusAddressId
        /// is set and not "0", otherwise add mode with a blank address. It then loads the lookups
        /// the form needs: field layout by country and customer type, countries, address types and
        /// statuses with their defaults, and the states of the country. A model cached under
        /// SessionKey.vmPath skips all of that loading.
        /// </summary>
        public virtual AddressDetailInfoVM GetAddressDetail(string vmPath, bool persistState, string masterCustomerId, int subCustomerId, string userID,
                                                            string orgId, string orgUnitId, string countryCode, string cusAddressId,string customerType,ParentConstituentInfoVM parentConst)
        {
            string queryKey = SessionKey + "." + vmPath;
            AddressDetailInfoVM model = null;

            // A cached model is returned with only its path reset, even when the country or
            // address id passed in differ from those it was built with.
            if (persistState) model = State.Session.Get<AddressDetailInfoVM>(queryKey);

            if (model == null)
            {
                model = new AddressDetailInfoVM();

                // Example: cusAddressId "1234" loads that address through GetConstituentAddresses
                // and sets IsEditMode; an empty string or "0" starts a new, blank address in add
                // mode.
                if (!string.IsNullOrEmpty(cusAddressId) && !cusAddressId.Equals("0"))
                {
                    List<AddressInfoVM> addresses = GetConstituentAddresses(new InputParamType.GetConstituentAddressesInputType()
                                                        { MasterCustomerId = masterCustomerId, 
                                                          ORGID = orgId, 
                                                          ORGUNITID = orgUnitId, 
                                                          PersistState = persistState, 
                                                          SelectedAddressFilter = string.Empty,
                                                          SelectedCusAddressID = cusAddressId,
                                                          SubCustomerId = subCustomerId, 
                                                          UserID = userID, 
                                                          VMPath = vmPath});

                    // No matching row leaves AddressDetail as the new model built it, while
                    // IsEditMode is still set to true.
                    if (addresses != null && addresses.Count > 0)
                    {
                        model.AddressDetail = addresses[0];
                    }
                    model.IsEditMode = true;
                }
                else
                {
                    model.IsEditMode = false;
                    model.AddressDetail = new AddressInfoVM();
                }

                model.AddressFieldsStructureDetails = GetAddressFieldDetails(userID, orgId, orgUnitId, countryCode,customerType);
                model.CurrentCountryCode = countryCode;
                model.CountriesDataSource = GetAllActiveCountries(userID, orgId, orgUnitId);
                // Both ref strings start empty and stay empty when their lookup returns no codes.
                string defaultAddressType = string.Empty;
                model.AllAddressTypes = GetAllAddressTypes(userID, orgId, orgUnitId, ref defaultAddressType, customerType);

                string defaultAddressStatus = string.Empty;
                model.AllAddressStatus = GetAllAddressStatus(userID, orgId, orgUnitId, ref defaultAddressStatus);
                model.DefaulAddressType = defaultAddressType;
                model.DefaulAddressStatus = defaultAddressStatus;
                model.States = GetAllActiveStates(userID, orgId, orgUnitId, countryCode);
            }



            model.VmPath = vmPath;

            if (persistState) State.Session.Set(queryKey, model);

            return model;
        }

        /// <summary>
        /// Combines two field layouts into one dictionary keyed by field name: the country's rules
        /// are added first, then the rules for the customer type, both through AddRange. A null or
        /// empty source adds nothing, so the result can be empty but is never null.
        /// </summary>
        public Dictionary<string, AddressFieldStructDetailVM> GetAddressFieldDetails(string userID, string orgId, string orgUnitId, string countryCode, string customerType)
        {
            Dictionary<string, AddressFieldStructDetailVM> addressFieldDetailsCountries = GetAddressFieldDetailsByCountry(userID, orgId, orgUnitId, countryCode);

            Dictionary<string, AddressFieldStructDetailVM> addressFieldDetails = new Dictionary<string, AddressFieldStructDetailVM>();

            if (addressFieldDetailsCountries != null && addressFieldDetailsCountries.Count > 0)
            {
                addressFieldDetails.AddRange(addressFieldDetailsCountries);
            }

            // The country result variable is reused for the customer-type layout; the first set
            // was already added above.
            addressFieldDetailsCountries = GetAddressDetailsFieldsStructureByCustomerType(userID, orgId, orgUnitId, customerType);

            if (addressFieldDetailsCountries != null && addressFieldDetailsCountries.Count > 0)
            {
                addressFieldDetails.AddRange(addressFieldDetailsCountries);
            }

            return addressFieldDetails;
        }

        /// <summary>
        /// Reads the address field layout rows whose RecordType is the customer type and maps each
        /// to a field entry (caption, maximum length, visible and required flags). A null
        /// collection gives an empty dictionary; Dictionary.Add throws if two rows share a
        /// FieldName.
        /// </summary>
        private Dictionary<string, AddressFieldStructDetailVM> GetAddressDetailsFieldsStructureByCustomerType(string userid, string orgId, string orgUnitId, string customerType)
        {
            Dictionary<string, AddressFieldStructDetailVM> addressFieldDetails = new Dictionary<string, AddressFieldStructDetailVM>();

            CustomerAddressDetailStructures apiCollCountries = (CustomerAddressDetailStructures)Global.GetCollection(new BusinessContext(userid,
                                                                                        orgId, orgUnitId), NamespaceEnum.CustomerInfo, CustomerAddressDetailStructures.ClassName);

            // Checked before the filter is added, since filtering needs an existing collection.
            if (apiCollCountries == null) return addressFieldDetails;

            apiCollCountries.Filter.Add(CustomerAddressDetailStructure.Properties.RecordType, customerType);
            apiCollCountries.Fill();

            if (apiCollCountries.Count > 0)
            {
                for (int i = 0; i < apiCollCountries.Count; i++)
                {
                    addressFieldDetails.Add(apiCollCountries[i].FieldName,
                                                new AddressFieldStructDetailVM()
                                                {
                                                    FieldName = apiCollCountries[i].FieldName,
                                                    ScreenTitle = apiCollCountries[i].Caption,
                                                    MaxLength = apiCollCountries[i].MaxLength,
                                                    IsVisibleOnScreen = apiCollCountries[i].ScreenFlag,
                                                    IsRequired = apiCollCountries[i].RequiredFlag
                                                });
                }
            }

            return addressFieldDetails;
        }

        /// <summary>
        /// Reads the cached layout rows for one country. A country with an empty row list falls
        /// back to the rows cached under "[ALL]"; a null list for the country gives an empty
        /// dictionary with no fallback. As above, a repeated FieldName makes Dictionary.Add throw.
        /// </summary>
        private Dictionary<string, AddressFieldStructDetailVM> GetAddressFieldDetailsByCountry(string userid, string orgId, string orgUnitId, string countryCode)
        {
            Dictionary<string, AddressFieldStructDetailVM> addressFieldDetails = new Dictionary<string, AddressFieldStructDetailVM>();

            List<CachedCustomerAddressStructure> apiCollCountries = CachedCustomerAddressStructure.GetCachedData(new BusinessContext(userid,
                                                                                        orgId, orgUnitId), countryCode);

            if (apiCollCountries != null)
            {
                if (apiCollCountries.Count > 0)
                {
                    for (int i = 0; i < apiCollCountries.Count; i++)
                    {
                        addressFieldDetails.Add(apiCollCountries[i].FieldName,
                                                    new AddressFieldStructDetailVM()
                                                    {
                                                        FieldName = apiCollCountries[i].FieldName,
                                                        ScreenTitle = apiCollCountries[i].Caption,
                                                        MaxLength = apiCollCountries[i].MaxLength,
                                                        IsVisibleOnScreen = apiCollCountries[i].ScreenFlag,
                                                        IsRequired = apiCollCountries[i].RequiredFlag
                                                    });
                    }
                }
                else
                {
                    // Example: a country with 0 cached rows uses the "[ALL]" set; a country with 5
                    // rows uses only those 5, never mixed with the shared set.
                    apiCollCountries = CachedCustomerAddressStructure.GetCachedData(new BusinessContext(userid,
                                                                                            orgId, orgUnitId), "[ALL]");
                    if (apiCollCountries != null)
                    {
                        if (apiCollCountries.Count > 0)
                        {
                            for (int i = 0; i < apiCollCountries.Count; i++)
                            {
                                addressFieldDetails.Add(apiCollCountries[i].FieldName,
                                                            new AddressFieldStructDetailVM()
                                                            {
                                                                FieldName = apiCollCountries[i].FieldName,
                                                                ScreenTitle = apiCollCountries[i].Caption,
                                                                MaxLength = apiCollCountries[i].MaxLength,
                                                                IsVisibleOnScreen = apiCollCountries[i].ScreenFlag,
                                                                IsRequired = apiCollCountries[i].RequiredFlag
                                                            });
                            }
                        }
                    }
                }
            }

            return addressFieldDetails;
        }

        /// <summary>
        /// Returns the country code list in lookup order, with Code and Description mapped onto
        /// LookUpTypeViewModel; an empty list when the lookup returns a null or empty code list.
        /// </summary>
        public List<LookUpTypeViewModel> GetAllActiveCountries(string userid, string orgId, string orgUnitId)
        {
            List<LookUpTypeViewModel> countries = new List<LookUpTypeViewModel>();

            List<ICodeItemEntry> lstCountryCodesByIso = LookupManager.GetCodeList(new BusinessContext(userid, orgId, orgUnitId), LookupEnums.LookupType.CodeList,
                                                                                  "CustomerInfo.CustomerAddresses.CountryCode").CodeList;

            if (lstCountryCodesByIso != null && lstCountryCodesByIso.Count > 0)
            {
                for (int i = 0; i < lstCountryCodesByIso.Count; i++)
                {
                    countries.Add(new LookUpTypeViewModel() { Code = lstCountryCodesByIso[i].Code, Desc = lstCountryCodesByIso[i].Description });
                }
            }
            return countries;
        }

        /// <summary>
        /// Returns the states of one country from the State code list, mapped like the countries;
        /// empty when the lookup has none.
        /// </summary>
        public List<LookUpTypeViewModel> GetAllActiveStates(string userid, string orgId, string orgUnitId, string countryCode)
        {
            List<LookUpTypeViewModel> states = new List<LookUpTypeViewModel>();

            Dictionary<string, object> dicDependentFields = new Dictionary<string, object>();
            // CountryCode is passed as a dependent field, so the lookup returns only that
            // country's states.
            dicDependentFields.Add("CountryCode", countryCode);

            List<ICodeItemEntry> lstStatesByCountry = LookupManager.GetCodeList(new BusinessContext(userid, orgId, orgUnitId), LookupEnums.LookupType.CodeList,
                                                                                "CustomerInfo.CustomerTaxExemptInfoList.State", dicDependentFields).CodeList;
            if (lstStatesByCountry != null && lstStatesByCountry.Count > 0)
            {
                for (int i = 0; i <= lstStatesByCountry.Count - 1; i++)
                {
                    states.Add(new LookUpTypeViewModel() { Code = lstStatesByCountry[i].Code, Desc = lstStatesByCountry[i].Description });
                }
            }

            return states;
        }

        /// <summary>
        /// Returns the address types allowed for the record type given in customerType, passed to
        /// the lookup as the dependent field RecordType.
        /// </summary>
        public List<LookUpTypeViewModel> GetAllAddressTypes(string userid, string orgId, string orgUnitId, ref string defaultAddressType, string customerType)
        {
            List<LookUpTypeViewModel> addressTypes = new List<LookUpTypeViewModel>();

            Dictionary<string, object> dicDependentFields = new Dictionary<string, object>();
            dicDependentFields.Add("RecordType", customerType);

            ICodeItemList codeItemList = LookupManager.GetCodeList(new BusinessContext(userid, orgId, orgUnitId), LookupEnums.LookupType.CodeList,
                                                       "CustomerInfo.CustomerAddressDetails.AddressTypeCode", dicDependentFields);

            if (codeItemList != null)
            {
                if (codeItemList.CodeList.Count > 0)
                {
                    foreach (ICodeItemEntry item in codeItemList.CodeList)
                    {
                        addressTypes.Add(new LookUpTypeViewModel() { Code = item.Code, Desc = item.Description });
                    }

                    // defaultAddressType is set to the lookup's default only when at least one
                    // code came back; otherwise the caller's value is left alone.
                    defaultAddressType = codeItemList.DefaultCode;
                }
            }

            return addressTypes;
        }

        /// <summary>
        /// Same shape as GetAllAddressTypes for address status codes, with no dependent field;
        /// defaultAddressStatus is set only when codes came back.
        /// </summary>
        public List<LookUpTypeViewModel> GetAllAddressStatus(string userid, string orgId, string orgUnitId, ref string defaultAddressStatus)
        {
            List<LookUpTypeViewModel> addressTypes = new List<LookUpTypeViewModel>();

            ICodeItemList codeItemList = LookupManager.GetCodeList(new BusinessContext(userid, orgId, orgUnitId), LookupEnums.LookupType.CodeList,
                                                                                      "CustomerInfo.CustomerAddressDetails.AddressStatusCode");

            if (codeItemList != null)
            {
                if (codeItemList.CodeList.Count > 0)
                {
                    foreach (ICodeItemEntry item in codeItemList.CodeList)
                    {
                        addressTypes.Add(new LookUpTypeViewModel() { Code = item.Code, Desc = item.Description });
                    }

                    defaultAddressStatus = codeItemList.DefaultCode;
                }
            }

            return addressTypes;
        }

        /// <summary>
        /// Loads one address detail row by its id through a CUS_ADDRESS_ID filter; returns null
        /// when the collection can't be created or nothing matches, so callers must check for null.
        /// </summary>
        public CustomerAddressDetail GetCustomerAddressDetailFromAPI(string userId, string orgId, string orgUnitId, string cusAddrDetailId)
        {
            CustomerAddressDetail customerAddressDetail = null;

            API.Base.CustomerInfo.CustomerAddressDetails customerAddressDetailCollection = (API.Base.CustomerInfo.CustomerAddressDetails)Global.GetCollection(new BusinessContext(userId, orgId, orgUnitId),
                                                                                 NamespaceEnum.CustomerInfo, CustomerAddressDetails.ClassName);

            if (customerAddressDetailCollection != null)
            {
                customerAddressDetailCollection.Filter.Add("CUS_ADDRESS_ID", cusAddrDetailId);
                customerAddressDetailCollection.Fill();

                if (customerAddressDetailCollection.Count > 0)
                {
                    customerAddressDetail = customerAddressDetailCollection[0];
                }
            }

            return customerAddressDetail;
        }

        /// <summary>
        /// Returns the customer's addresses as view models sorted by PrioritySeq, so the primary
        /// (0) comes first. With PersistState the list is cached under SessionKey.VMPath, and a
        /// cached list is returned without a new query even if the filters differ.
        /// </summary>
        public virtual List<AddressInfoVM> GetConstituentAddresses(InputParamType.GetConstituentAddressesInputType contextData)
        {
            string queryKey = this.SessionKey + "." + contextData.VMPath;
            List<AddressInfoVM> retVal = null;
            // A cached list is only reused when PersistState is set; otherwise the addresses are
            // queried on every call.
            if (contextData.PersistState) retVal = this.State.Session.Get<List<AddressInfoVM>>(queryKey);

            if (retVal == null)
            {
                retVal = new List<AddressInfoVM>();
                CustomerAddressViewList apiCollection = (CustomerAddressViewList)(Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
                                                                                                           NamespaceEnum.CustomerInfo, CustomerAddressViewList.ClassName));

                if (apiCollection != null)
                {
                    apiCollection.Filter.Add("MasterCustomerId", contextData.MasterCustomerId);
                    apiCollection.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());
                    // SelectedAddressFilter "1" keeps only GOOD-status addresses, "2" only
                    // priority 0, and any other value adds no filter; spaces around the value are
                    // trimmed first.
                    if (!string.IsNullOrEmpty(contextData.SelectedAddressFilter))
                    {
                        switch (contextData.SelectedAddressFilter.Trim())
                        {
                            case "1":
                                apiCollection.Filter.Add("ADDRESS_STATUS_CODE", "GOOD");
                                break;
                            case "2":
                                apiCollection.Filter.Add("PRIORITY_SEQ", "0");
                                break;
                            default:
                                break;
                        }
                    }

                    if (!string.IsNullOrEmpty(contextData.SelectedCusAddressID))
                    {
                        apiCollection.Filter.Add("CUS_ADDRESS_ID", contextData.SelectedCusAddressID);
                    }

                    apiCollection.Fill();

                    if (apiCollection.Count > 0)
                    {
                        for (int i = 0; i < apiCollection.Count; i++)
                        {
                            API.Generated.CustomerInfo.CustomerAddressView address = apiCollection[i];

                            retVal.Add(new AddressInfoVM
                            {
                                AddressLine1 = address.Address1,
                                AddressLine2 = address.Address2,
                                AddressLine3 = address.Address3,
                                AddressLine4 = address.Address4,
                                AddressTypeCode = address.AddressTypeCode,
                                City = address.City,
                                CountryCode = address.CountryCode,
                                CountryDesc = address.CountryDescription,
                                PostalCode = address.PostalCode,
                                State = address.State,
                                PrioritySeq = address.PrioritySeq,
                                MailingName = address.FormattedDetail,
                                FormattedAddress = address.FormattedAddress,
                                AddressStatus = address.AddressStatusCode,
                                BillTo = address.BillToFlag,
                                ShipTo = address.ShipToFlag,
                                CusAddressID = address.CustomerAddressId
                            });
                        }
                    }
                }

                // List.Sort is not stable, so addresses with equal PrioritySeq may come back in
                // any order.
                retVal.Sort((a, b) => a.PrioritySeq.CompareTo(b.PrioritySeq));
            }

            if (contextData.PersistState) this.State.Session.Set(queryKey, retVal);

            return retVal;
        }

        /// <summary>
        /// Wraps a business model's issues for the responses dialog, with the names of the save and
        /// cancel events it should raise.
        /// </summary>
        public virtual ResponsesContainerViewModel GetResponsesContainerViewModel(string vmPath,string saveEventName, string cancelEventName,
                                                                                  BaseSharedViewModel businessDataModel)
        {
            ResponsesContainerViewModel retVal = new ResponsesContainerViewModel();
            retVal.SaveEventName = saveEventName;
            retVal.CancelEventName = cancelEventName;
            // BusinessViewModelGuid lets the dialog's answers be posted back to the business model
            // they belong to.
            retVal.BusinessViewModelGuid = businessDataModel.ViewModelGuid;
            retVal.Issues = businessDataModel.Issues;
            retVal.VmPath = vmPath.Replace("-", ".");
            return retVal;
        }

        /// <summary>
        /// Turns one API validation issue into the view model the dialog shows. Errors become plain
        /// error items. Warnings are split by UniqueIssueKey, compared without case, into address,
        /// duplicate customer, grade, age/gender and, for any other key, a question with the
        /// issue's own responses. Any other severity throws NotImplementedException, so callers may
        /// only pass Error or Warning issues.
        /// </summary>
        public BaseIssueViewModel ConvertValidationIssue(IssueBase validationIssue)
        {
            BaseIssueViewModel vmIssue;
            switch (validationIssue.Severity)
            {
                case IssueSeverityEnum.Error:
                    vmIssue = new ErrorIssueViewModel()
                    {
                        IssueKey = validationIssue.Key,
                        Message = validationIssue.Message
                    };
                    break;
                case IssueSeverityEnum.Warning:
                    // Both address keys share one dialog: it shows the address the user entered
                    // next to the system's address.
                    if (string.Equals(validationIssue.UniqueIssueKey, "ADDRESS_VALIDATED_ISSUE", StringComparison.InvariantCultureIgnoreCase)
                        || string.Equals(validationIssue.UniqueIssueKey, "ADDRESS_NOT_VALIDATED_ISSUE", StringComparison.InvariantCultureIgnoreCase))
                    {
                        // The additional data must hold at least one entry, the user's address; a
                        // second entry, when present, is the system's address, otherwise
                        // SystemAddress is null.
                        var addressList = validationIssue.GetAdditionalInfoValue<List<string>>("AdditionalDataAsCollection");
                        var userAddress = addressList[0];
                        var systemAddress = addressList.Count > 1 ? addressList[1] : null;
                        vmIssue = new AddressIssueViewModel()
                        {
                            IssueKey = validationIssue.Key,
                            Message = validationIssue.Message,
                            Responses = ConvertValidationIssueResponses(validationIssue.Responses),
                            UserAddress = userAddress,
                            SystemAddress = systemAddress
                        };
                    }
                    else if (string.Equals(validationIssue.UniqueIssueKey, "DUPLICATE_CUSTOMER_MATCHES_FOUND_ISSUE", StringComparison.InvariantCultureIgnoreCase))
                    {
                        // Each existing customer becomes a grid row whose Active column is "Y"
                        // when CustomerStatus is true and "N" otherwise; the issue's own address
                        // comes from AdditionalDataAsString.
                        var duplicateCustomersInfo = validationIssue.GetAdditionalInfoValue<List<DuplicateCustomerInfo>>("AdditionalDataAsCollection");
                        var duplicateCustomerIssueVM = new DuplicateCustomerIssueViewModel()
                        {
                            IssueKey = validationIssue.Key,
                            Address = validationIssue.GetAdditionalInfoValue<string>("AdditionalDataAsString")
                        };
                        duplicateCustomersInfo.ForEach(a =>
                        {
                            duplicateCustomerIssueVM.ExistingCustomers.Add(new DuplicateCustomerGridItem()
                            {
                                MasterCustomerId = a.MasterCustomerId,
                                SubCustomerId = a.SubCustomerId,
                                Name = a.LabelName,
                                Address = a.Address1,
                                WorkPhone = a.WorkPhone,
                                Class = a.RecordType,
                                Active = a.CustomerStatus ? "Y" : "N"
                            });
                    });
                        vmIssue = duplicateCustomerIssueVM;
                    }
                    else if (string.Equals(validationIssue.UniqueIssueKey, "GRADE_YES_NO_ISSUE", StringComparison.InvariantCultureIgnoreCase))
                    {
                        // Builds the list of grades the user may assign from the cached
                        // MTG/USR_SCHOOLGRADE codes, each ranked by the number in its Option1.
                        int minGrade = 0;
                        int maxGrade = 0;
                        int iCurrentGrade = 0;
                        string minSchoolGrade = string.Empty;
                        string maxSchoolGrade = string.Empty;

                        List<CachedApplicationCode> lstCachedMTGSchoolGrade = new List<CachedApplicationCode>();
                        CachedApplicationCode obj = null;

                        var gradeVM = new GradeIssueViewModel()
                        {
                            IssueKey = validationIssue.Key
                        };
                        // Read with the logged-in user's organization context, not a context
                        // passed in, since this method gets only the issue.
                        lstCachedMTGSchoolGrade = CachedApplicationCode.GetCachedData(new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId), "MTG", "USR_SCHOOLGRADE");
                        if (lstCachedMTGSchoolGrade != null && lstCachedMTGSchoolGrade.Count>0)
                        {
                            minSchoolGrade = validationIssue.GetAdditionalInfoValue<string>("MinGrade");
                            maxSchoolGrade = validationIssue.GetAdditionalInfoValue<string>("MaxGrade");

                            if (!string.IsNullOrWhiteSpace(minSchoolGrade))
                            {
                                // MinGrade and MaxGrade name codes; the numbers in those codes'
                                // Option1 bound the list. A blank bound, an unknown code or a
                                // non-numeric Option1 leaves the bound at 0.
                                obj = lstCachedMTGSchoolGrade.Where(x => x.Code == minSchoolGrade)?.FirstOrDefault();
                                if(obj!=null)
                                {
                                    int.TryParse(obj?.Option1, out minGrade);
                                }
                               
                            }

                            obj = null;
                            if (!string.IsNullOrWhiteSpace(maxSchoolGrade))
                            {
                                obj = lstCachedMTGSchoolGrade.Where(x => x.Code == maxSchoolGrade)?.FirstOrDefault();

                                if (obj!=null)
                                {
                                    int.TryParse(obj?.Option1, out maxGrade);
                                }                               
                            }

                            gradeVM.GradeList = new List<LookUpTypeViewModel>();
                            foreach (var item in lstCachedMTGSchoolGrade)
                            {
                                int.TryParse(item.Option1, out iCurrentGrade);
                                // Example: MinGrade maps to Option1 3 and MaxGrade to 6, so codes
                                // ranked 3 to 6 are listed; with no maximum (0) every code from 3
                                // up is. A code whose Option1 doesn't parse counts as 0 and is
                                // kept only when the minimum is 0.
                                if (iCurrentGrade >= minGrade && (maxGrade==0 || !(iCurrentGrade > maxGrade)))
                                {
                                    gradeVM.GradeList.Add(new LookUpTypeViewModel() { Code = item.Code, Desc = item.Description });
                                }
                            }
                        }

                        // The message is set even when no grade codes are cached; GradeList then
                        // stays as the new model built it.
                        gradeVM.Message = validationIssue.Message;

                       vmIssue = gradeVM;
                    }
                    else if (string.Equals(validationIssue.UniqueIssueKey, "AGE_GENDER_YES_NO_ISSUE", StringComparison.InvariantCultureIgnoreCase))
                    {
                        // Age/gender issues carry only key and message; the answer is read back
                        // from KeepParticipant in CopyValidationQuestionAnswersToAPI.
                        var ageGenderVM = new AgeGenderIssueViewModel()
                        {
                            IssueKey = validationIssue.Key,
                        };
                        
                        ageGenderVM.Message = validationIssue.Message;

                        vmIssue = ageGenderVM;
                    }
                    else
                    {
                        // Any other warning becomes a plain question whose choices are the issue's
                        // own responses.
                        vmIssue = new QuestionIssueViewModel()
                        {
                            IssueKey = validationIssue.Key,
                            Message = validationIssue.Message,
                            Responses = ConvertValidationIssueResponses(validationIssue.Responses)
                        };
                    }
                    break;
                // Only Error and Warning severities are handled; any other severity throws,
                // aborting the whole conversion.
                default:
                    throw new NotImplementedException("Not implemented validation issues severity type");
            }

            return vmIssue;
        }

        /// <summary>
        /// Maps each API response to a QuestionIssueResponse in collection order: Description is
        /// what the user sees, and Value becomes Key, later matched against SelectedResponse when
        /// the answer goes back to the API.
        /// </summary>
        private List<QuestionIssueResponse> ConvertValidationIssueResponses(IssueResponseCollection apiResponses)
        {
            var retValQuery = Enumerable.Range(0, apiResponses.Count).Select(i => new { i, apiResponse = apiResponses[i] })
               .Select(a => new QuestionIssueResponse() { Description = a.apiResponse.Description, Key = a.apiResponse.Value });

            return retValQuery.ToList();
        }

        /// <summary>
        /// Writes the user's answers back to the matching API issues, matched by Key, by setting
        /// Responses.SelectedResponse to the response whose Value stands for the answer. A view
        /// issue with no matching API issue, or an answer that no response carries, is skipped.
        /// IssueType picks the mapping: Question, Address, DuplicateCustomer, AgeGender or Grade,
        /// each handled below.
        /// </summary>
        public void CopyValidationQuestionAnswersToAPI(IEnumerable<BaseIssueViewModel> validationIssuesViewModels, IssuesCollection apiValidationIssues)
        {
            foreach (BaseIssueViewModel vmIssue in validationIssuesViewModels)
            {
                // The API issue is looked up before the type checks so each branch can use it;
                // FirstOrDefault gives null when no issue has that key.
                var apiValidationIssue = Enumerable.Range(0, apiValidationIssues.Count).Select(i => new { i, vi = apiValidationIssues[i] })
               .Where(a => a.vi.Key == vmIssue.IssueKey).Select(a => a.vi).FirstOrDefault();
                if (string.Equals(vmIssue.IssueType, "Question", StringComparison.InvariantCultureIgnoreCase))
                {
                    var questionVM = (QuestionIssueViewModel)vmIssue;

                    if (apiValidationIssue == null)
                        continue;

                    var apiValidationIssueResponse = Enumerable.Range(0, apiValidationIssue.Responses.Count).Select(i => new { i, response = apiValidationIssue.Responses[i] })
                        .Where(a => a.response.Value == questionVM.SelectedResponse).Select(a => a.response).FirstOrDefault();
                    if (apiValidationIssueResponse == null)
                        continue;

                    apiValidationIssue.Responses.SelectedResponse = apiValidationIssueResponse;
                }

                if (string.Equals(vmIssue.IssueType, "Address", StringComparison.InvariantCultureIgnoreCase))
                {
                    var addressVM = (AddressIssueViewModel)vmIssue;

                    if (apiValidationIssue == null)
                        continue;

                    string responseValue = "";

                    // Address: keeping the user's address answers "Yes" when MarkAsGood is set and
                    // "No" when not; choosing the system address answers "None".
                    if (addressVM.UseUserAddess)
                    {
                        responseValue = addressVM.MarkAsGood ? "Yes" : "No";
                    }
                    else
                    {
                        responseValue = "None";
                    }

                    var apiValidationIssueResponse = Enumerable.Range(0, apiValidationIssue.Responses.Count).Select(i => new { i, response = apiValidationIssue.Responses[i] })
                        .Where(a => a.response.Value == responseValue).Select(a => a.response).FirstOrDefault();
                    if (apiValidationIssueResponse == null)
                        continue;

                    apiValidationIssue.Responses.SelectedResponse = apiValidationIssueResponse;
                }

                if (string.Equals(vmIssue.IssueType, "DuplicateCustomer", StringComparison.InvariantCultureIgnoreCase))
                {
                    var duplicateCustomerVM = (DuplicateCustomerIssueViewModel)vmIssue;

                    if (apiValidationIssue == null)
                        continue;

                    // DuplicateCustomer: using the existing customer answers "No"; creating a new
                    // one answers "Yes".
                    string responseValue = duplicateCustomerVM.UseExistingCustomer ? "No" : "Yes";

                    var apiValidationIssueResponse = Enumerable.Range(0, apiValidationIssue.Responses.Count).Select(i => new { i, response = apiValidationIssue.Responses[i] })
                        .Where(a => a.response.Value == responseValue).Select(a => a.response).FirstOrDefault();
                    if (apiValidationIssueResponse == null)
                        continue;

                    apiValidationIssue.Responses.SelectedResponse = apiValidationIssueResponse;
                }

                if (string.Equals(vmIssue.IssueType, "AgeGender", StringComparison.InvariantCultureIgnoreCase))
                {
                    var ageGenderVM = (AgeGenderIssueViewModel)vmIssue;

                    if (apiValidationIssue == null)
                        continue;

                    // KeepParticipant true gives "Yes", false gives "No", and null leaves the
                    // empty string, which matches only a response whose Value is empty.
                    string responseValue = string.Empty;

                    if (ageGenderVM.KeepParticipant!=null)
                    { responseValue = (bool)!ageGenderVM.KeepParticipant? "No":"Yes"; }
                    
                    var apiValidationIssueResponse = Enumerable.Range(0, apiValidationIssue.Responses.Count).Select(i => new { i, response = apiValidationIssue.Responses[i] })
                        .Where(a => a.response.Value == responseValue).Select(a => a.response).FirstOrDefault();
                    if (apiValidationIssueResponse == null)
                        continue;

                    // An age/gender issue that already has an answer keeps it; the other types
                    // overwrite theirs each time.
                    if(!apiValidationIssue.Responded)
                    apiValidationIssue.Responses.SelectedResponse = apiValidationIssueResponse;
                }

                if (string.Equals(vmIssue.IssueType, "Grade", StringComparison.InvariantCultureIgnoreCase))
                {
                    var gradeVM = (GradeIssueViewModel)vmIssue;

                    if (apiValidationIssue == null)
                        continue;

                    string responseValue = gradeVM.AssignGrade? "Yes":"No";

                    // The chosen grade rides along on the issue as additional info "Grade", set
                    // before the response is picked and only when the user agreed to assign one.
                    if(gradeVM.AssignGrade)
                    {
                        apiValidationIssue.SetAdditionalInfoValue<string>("Grade", gradeVM.Grade);
                    }

                    var apiValidationIssueResponse = Enumerable.Range(0, apiValidationIssue.Responses.Count).Select(i => new { i, response = apiValidationIssue.Responses[i] })
                        .Where(a => a.response.Value == responseValue).Select(a => a.response).FirstOrDefault();
                    if (apiValidationIssueResponse == null)
                        continue;

                    apiValidationIssue.Responses.SelectedResponse = apiValidationIssueResponse;
                }
            }
        }

        /// <summary>
        /// Keys of the issues that already carry an answer; callers keep these so the questions are
        /// not shown again in later rounds.
        /// </summary>
        public List<string> GetRespondedIssueKeys(IssuesCollection validationIssues)
        {
            return Enumerable.Range(0, validationIssues.Count).Select(i => new { i, issue = validationIssues[i] })
                .Where(a => a.issue.Responded).Select(a => a.issue.Key).ToList();
        }

        /// <summary>
        /// Same as the overload above, for the ValidationIssues of a business object collection.
        /// </summary>
        public List<string> GetRespondedIssueKeys(BusinessObjectCollection collection)
        {
            return Enumerable.Range(0, collection.ValidationIssues.Count).Select(i => new { i, issue = collection.ValidationIssues[i] })
                .Where(a => a.issue.Responded).Select(a => a.issue.Key).ToList();
        }

        /// <summary>
        /// Appends one converted view model for each issue whose key is not in respondedIssueKeys,
        /// in collection order. Contains on a List is a linear scan, so the cost grows with both
        /// lists.
        /// </summary>
        public void AddNonRespondedVIsToVM(List<BaseIssueViewModel> vmIssues, IssuesCollection validationIssues,
                                            List<string> respondedIssueKeys)
        {
            // Add all remaining issues.
            vmIssues.AddRange(Enumerable.Range(0, validationIssues.Count).Select(i => new { i, issue = validationIssues[i] })
                .Where(a => !respondedIssueKeys.Contains(a.issue.Key)).Select(a => ConvertValidationIssue(a.issue)));
        }

        public void AddNonRespondedVIsToVM(List<BaseIssueViewModel> vmIssues, BusinessObjectCollection collection,
                                           List<string> respondedIssueKeys)
        {
            // Add all remaining issues.
            vmIssues.AddRange(Enumerable.Range(0, collection.ValidationIssues.Count).Select(i => new { i, issue = collection.ValidationIssues[i] })
                .Where(a => !respondedIssueKeys.Contains(a.issue.Key)).Select(a => ConvertValidationIssue(a.issue)));
        }

        /// <summary>
        /// Applies the posted answers, records which issues are now answered, clears the posted
        /// issues and saves. Returns false for a null collection, and true when nothing is dirty
        /// (no save is attempted) or the save succeeds. On a failed save context.Issues is refilled
        /// with the issues not yet answered, so the caller can show them and post the answers into
        /// the next call.
        /// </summary>
        public bool SaveBusinessObjectCollection(BaseSharedViewModel context, BusinessObjectCollection collection, List<string> savedRespondedIssueKeys)
        {
            if (collection == null) return false;

            // Answers go to the API issues before anything else, so a save that needs them sees
            // them.
            CopyValidationQuestionAnswersToAPI(context.Issues, collection.ValidationIssues);

            // Keys are collected after the answers are copied, so a question answered in this very
            // post counts as answered; the caller's list grows on each call and can hold a key
            // more than once.
            var respondedIssueKeys = GetRespondedIssueKeys(collection);
            savedRespondedIssueKeys.AddRange(respondedIssueKeys);

            // Cleared before the save so a successful save leaves no stale issues on the model.
            context.Issues.Clear();

            // IsDirty false counts as saved: nothing changed, so Save is not called, but the
            // answered keys were already recorded.
            if (collection.IsDirty == false || collection.Save()) { return true; }
            else
            {

                // Filtered by the accumulated keys, so only questions still open are shown.
                AddNonRespondedVIsToVM(context.Issues, collection, savedRespondedIssueKeys);
                return false;
            }
        }
        /// <summary>
        /// Like RefreshAddressWithParentData without refreshing layout, states, label or path: it
        /// runs Utility.CopyValues from the posted model onto the stored place holder and copies
        /// the chosen or primary parent address. Returns null without persistState or a stored
        /// model.
        /// </summary>
        public CustomerAddressPlaceHolderInfoVM LinkToParentAddressChanges(string vmPath, bool persistState, CustomerAddressPlaceHolderInfoVM contextData)
        {
            string queryKey = SessionKey + contextData.ViewModelGuid;

            CustomerAddressPlaceHolderInfoVM retVal = null;

            if (persistState)
            {
                retVal = State.Session.Get<CustomerAddressPlaceHolderInfoVM>(queryKey);
            }

            if (retVal != null)
            {
                Utility.CopyValues(contextData, retVal, false);

                if (contextData.ParentConstituentInfoVM.SelectedAddressId > 0)
                {
                    UpdateWithAddress(retVal, contextData.ParentConstituentInfoVM);
                    contextData.ParentConstituentInfoVM.LinkCustToParentAddrs = true;
                }
                else
                {
                    if (contextData.ParentConstituentInfoVM.LinkCustToParentAddrs.GetValueOrDefault())
                    {
                        UpdateWithParentPrimaryAddress(retVal, contextData.ParentConstituentInfoVM);
                    }
                }
                // The three field flags take the nullable link as it is, without turning null into
                // false.
                retVal.ValidateAddressInfoVM.EnableFields = contextData.ParentConstituentInfoVM.LinkCustToParentAddrs;
                retVal.AddressDetailInfoVM.EnableFields = contextData.ParentConstituentInfoVM.LinkCustToParentAddrs;
                retVal.AddressDetailInfoVM.DisableFields = contextData.ParentConstituentInfoVM.LinkCustToParentAddrs;
            }
            if (persistState)
            {
                State.Session.Set(queryKey, retVal);
            }
            return retVal;
        }

        /// <summary>
        /// Saves the address held by the place holder and returns it, with any remaining issues,
        /// through SaveBusinessObjectCollection. When the save raises questions, the business
        /// objects are kept under queryKey + "_APIObj" and reused on the next call so the answers
        /// apply to the same issues. Without a stored model the posted model itself is used.
        /// </summary>
        public virtual CustomerAddressPlaceHolderInfoVM UpdateAddress(string vmPath, bool persistState, CustomerAddressPlaceHolderInfoVM contextData)
        {
            string queryKey = SessionKey + ((BaseViewModel)contextData).ViewModelGuid;

            CustomerAddressPlaceHolderInfoVM retVal = null;

            // Without persistState nothing is reused: the posted model is the working model and
            // every call starts a fresh lookup.
            if (persistState) retVal = State.Session.Get<CustomerAddressPlaceHolderInfoVM>(queryKey);

            if (retVal != null)
                Utility.CopyValues(contextData, retVal, false);
            else
                retVal = contextData;

            AddressDetailInfoVM addressDetailInfoVM = retVal.AddressDetailInfoVM;
            // Example: editing address 57 stored as type HOME and switching it to WORK keeps
            // CurrentAddressId 57 and CurrentAddressTypeCode HOME, so the HOME row of 57 is found
            // below and its type is then set to WORK.
            long cusAddressId = addressDetailInfoVM.CurrentAddressId != 0 ? addressDetailInfoVM.CurrentAddressId : addressDetailInfoVM.AddressDetail.CusAddressID;
            string addressTypeCode = string.IsNullOrEmpty(addressDetailInfoVM.CurrentAddressTypeCode) ? addressDetailInfoVM.AddressDetail.AddressTypeCode : addressDetailInfoVM.CurrentAddressTypeCode;

            // The objects of a save that asked questions are kept (queryKey + "_APIObj"), so that
            // the answers posted next go to the same issues.
            BusinessObjectCollection saved = persistState ? State.Session.Get<BusinessObjectCollection>(queryKey + "_APIObj") : null;
            // A stored Customers collection, kept from a new address, is not a
            // CustomerAddressDetails, so this cast gives null and selects the new-address lookup
            // below.
            API.Base.CustomerInfo.CustomerAddressDetails customerAddressCollection = saved as API.Base.CustomerInfo.CustomerAddressDetails;
            if (saved == null)
            {
                customerAddressCollection = (API.Base.CustomerInfo.CustomerAddressDetails)Global.GetCollection(new BusinessContext(retVal.UserID, retVal.ORGID,
                                           retVal.ORGUNITID), NamespaceEnum.CustomerInfo, CustomerAddressDetails.ClassName);
                customerAddressCollection.Filter.Add(CustomerAddressDetail.Properties.MasterCustomerId, retVal.MasterCustomerId);
                customerAddressCollection.Filter.Add(CustomerAddressDetail.Properties.SubCustomerId, retVal.SubCustomerId.ToString());
                customerAddressCollection.Filter.Add(CustomerAddressDetail.Properties.CustomerAddressId, cusAddressId.ToString());
                customerAddressCollection.Fill();
                saved = customerAddressCollection;
            }

            // With a stored Customers, the pending address is the one still flagged as new;
            // otherwise the filled rows are searched by type code.
            CustomerAddressDetail apiObj = customerAddressCollection == null ? ((Customers)saved)[0].AddressDetails.Find(c => c.IsNewObjectFlag)
                : customerAddressCollection.Find(c => c.AddressTypeCode.Equals(addressTypeCode));
            // An address not saved yet (no id) is added to the constituent (an individual, or a
            // company: CustomerType C) as his next address.
            if (apiObj == null && cusAddressId == 0)
            {
                // CustomerType "C" loads the company class, any other value the individual class;
                // the first customer matched creates a default address that then receives the
                // posted fields.
                var customers = (Customers)Global.GetCollection(new BusinessContext(retVal.UserID, retVal.ORGID, retVal.ORGUNITID), NamespaceEnum.CustomerInfo, retVal.CustomerType == "C" ? "CompanyCustomers" : "IndividualCustomers");
                customers.Filter.Add(Customer.Properties.MasterCustomerId, retVal.MasterCustomerId);
                customers.Filter.Add(Customer.Properties.SubCustomerId, retVal.SubCustomerId.ToString());
                customers.Fill();
                apiObj = customers[0].CreateDefaultAddress();
                apiObj.LabelName = customers[0].LabelName;
                saved = customers;
            }

            if (apiObj != null)
            {
                AddressInfoVM address = addressDetailInfoVM.AddressDetail;
                apiObj.Address.Address1 = address.AddressLine1;
                apiObj.Address.Address2 = address.AddressLine2;
                apiObj.Address.Address3 = address.AddressLine3;
                apiObj.Address.Address4 = address.AddressLine4;
                apiObj.Address.City = address.City;
                apiObj.Address.State = address.State;
                apiObj.Address.PostalCode = address.PostalCode;
                apiObj.Address.County = address.County;
                apiObj.Address.CountryCode = address.CountryCode;
                // The type is changed only when the form posted one, so an empty type never blanks
                // the stored one.
                if (!string.IsNullOrEmpty(address.AddressTypeCode)) apiObj.AddressTypeCode = address.AddressTypeCode;
                ValidateAddressInfoVM options = retVal.ValidateAddressInfoVM;
                // GetValueOrDefault(current) leaves a flag unchanged when the form sent no value:
                // a null BillTo keeps the stored BillToFlag.
                apiObj.BillToFlag = options.BillTo.GetValueOrDefault(apiObj.BillToFlag);
                apiObj.ShipToFlag = options.ShipTo.GetValueOrDefault(apiObj.ShipToFlag);
                apiObj.DirectoryFlag = options.IncludeInPrintDirectory.GetValueOrDefault(apiObj.DirectoryFlag);
                apiObj.ConfidentialFlag = options.IsConfidential.GetValueOrDefault(apiObj.ConfidentialFlag);
                apiObj.WebMobileDirectory = options.IncludeWebMobileDirectory.GetValueOrDefault(apiObj.WebMobileDirectory);

                // Success drops the stored objects; on failure with persistState they are stored
                // so the answers posted next go to the same issues.
                if (SaveBusinessObjectCollection(retVal, saved, new List<string>()))
                    State.Session.Remove(queryKey + "_APIObj");
                else if (persistState)
                    State.Session.Set(queryKey + "_APIObj", saved);
            }

            retVal.VmPath = vmPath;

            if (persistState) State.Session.Set(queryKey, retVal);

            return retVal;
        }

        /// <summary>
        /// Builds one page of the customer's address grid. MaxRecordsReturn starts at the
        /// MaxRecordsReturn setting (default 20) and grows by PageSize (default 20) on each
        /// LoadMore, so the page widens rather than moves: 20, then 40, then 60. One row past the
        /// limit is fetched to set HasMoreRecords and then dropped.
        /// </summary>
        public virtual ConstituentAddressInfoViewModel GetConstituentAddressInfoViewModel(string vmPath, bool persistState, ConstituentAddressInfoViewModel contextData)
        {
            string queryKey = SessionKey + ((BaseViewModel)contextData).ViewModelGuid;

            ConstituentAddressInfoViewModel retVal = null;

            // A stored grid keeps its widened limit between calls; its old issues are cleared
            // below since the screen is being regenerated.
            if (persistState) retVal = State.Session.Get<ConstituentAddressInfoViewModel>(queryKey);

            if (retVal == null)
            {
                retVal = new ConstituentAddressInfoViewModel();
                ((BaseViewModel)retVal).ViewModelGuid = ((BaseViewModel)contextData).ViewModelGuid;
            }
            else
            {
                //As we are generating the screen, clear any messages generated in the old request.
                retVal.Issues.Clear();
            }

            Utility.CopyValues(contextData, retVal, false);

            // PageSize comes from application configuration, with 20 when it is not set.
            int pageSize = WebCommon.Utils.GetAppConfigValue<int>("PageSize", 20);

            if (contextData.LoadMore != null && contextData.LoadMore.Value)
            {
                retVal.MaxRecordsReturn += pageSize;
            }
            else if (retVal.MaxRecordsReturn == 0)
            {
                // Only a model with no limit yet gets the configured starting limit; an existing
                // limit is kept as it is.
                retVal.MaxRecordsReturn = WebCommon.Utils.GetAppConfigValue<int>("MaxRecordsReturn", 20);
            }

            retVal.CustomerAddresses = new List<AddressInfoVM>();

            CustomerAddressViewList apiCollection = (CustomerAddressViewList)(Global.GetCollectionReadOnly(new API.Core.BusinessContext(retVal.UserID, retVal.ORGID, retVal.ORGUNITID), NamespaceEnum.CustomerInfo, CustomerAddressViewList.ClassName));

            if (apiCollection != null)
            {
                // Example: limit 20 sets MaximumRows to 21; when 21 rows come back HasMoreRecords
                // is true and the 21st row is removed after the loop.
                apiCollection.MaximumRows = retVal.MaxRecordsReturn + 1;
                apiCollection.Filter.Add("MasterCustomerId", retVal.MasterCustomerId);
                apiCollection.Filter.Add("SubCustomerId", retVal.SubCustomerId.ToString());
                // An empty filter is stored as "0", which the switch treats like any value it
                // doesn't know: no extra filter. "1" keeps GOOD addresses and "2" only priority 0.
                if (string.IsNullOrWhiteSpace(retVal.SelectedAddressFilter)) retVal.SelectedAddressFilter = "0";
                if (!string.IsNullOrEmpty(retVal.SelectedAddressFilter))
                {
                    switch (retVal.SelectedAddressFilter.Trim())
                    {
                        case "1":
                            apiCollection.Filter.Add("ADDRESS_STATUS_CODE", "GOOD");
                            break;
                        case "2":
                            apiCollection.Filter.Add("PRIORITY_SEQ", "0");
                            break;
                        default:
                            break;
                    }
                }

                // A selected address id narrows the grid to that address; mark-primary, mark-bad
                // and delete reset it to 0 before reloading.
                if (retVal.SelectedCusAddressID != 0)
                {
                    apiCollection.Filter.Add("CUS_ADDRESS_ID", retVal.SelectedCusAddressID.ToString());
                }

                apiCollection.Fill();

                // Equality with limit + 1 is the only sign of more rows; fewer rows mean this is
                // the last page.
                retVal.HasMoreRecords = apiCollection.Count == retVal.MaxRecordsReturn + 1 ? true : false;

                if (apiCollection.Count > 0)
                {
                    for (int i = 0; i < apiCollection.Count; i++)
                    {
                        var address = apiCollection[i];

                        var addressVM = new AddressInfoVM
                        {
                            AddressLine1 = address.Address1,
                            AddressLine2 = address.Address2,
                            AddressLine3 = address.Address3,
                            AddressLine4 = address.Address4,
                            City = address.City,
                            CountryCode = address.CountryCode,
                            CountryDesc = address.CountryDescription,
                            PostalCode = address.PostalCode,
                            State = address.State,
                            PrioritySeq = address.PrioritySeq,
                            MailingName = address.FormattedDetail,
                            FormattedAddress = address.FormattedAddress,
                            BillTo = address.BillToFlag,
                            ShipTo = address.ShipToFlag,
                            CusAddressID = address.CustomerAddressId,
                            AddressTypeCode = address.AddressTypeCode
                        };

                        if (!string.IsNullOrEmpty(address.AddressStatusCode))
                        {
                            // Status and type descriptions are looked up for each row and matched
                            // without case; an unknown code leaves the description null.
                            addressVM.AddressStatus = GetCodeListByProperty(((BaseViewModel)contextData).UserID, ((BaseViewModel)contextData).ORGID, ((BaseViewModel)contextData).ORGUNITID,
                                "CustomerInfo.CustomerAddressDetails.AddressStatusCode").Collection.FirstOrDefault(c => c.Code.Equals(address.AddressStatusCode, StringComparison.InvariantCultureIgnoreCase))?.Desc;
                        }

                        if (!string.IsNullOrEmpty(address.AddressTypeCode))
                        {
                            addressVM.AddressType = GetCodeListByProperty(((BaseViewModel)contextData).UserID, ((BaseViewModel)contextData).ORGID, ((BaseViewModel)contextData).ORGUNITID,
                                "CustomerInfo.CustomerAddressDetails.AddressTypeCode").Collection.FirstOrDefault(c => c.Code.Equals(address.AddressTypeCode, StringComparison.InvariantCultureIgnoreCase))?.Desc;
                        }

                        // The label follows the two flags: both set gives "Bill-To, Ship-To", one
                        // gives that one, none gives an empty string.
                        if (addressVM.BillTo == true && addressVM.ShipTo == true)
                        {
                            addressVM.BillToShipToLabel = "Bill-To, Ship-To";
                        }
                        else if (addressVM.BillTo == true)
                        {
                            addressVM.BillToShipToLabel = "Bill-To";
                        }
                        else if (addressVM.ShipTo == true)
                        {
                            addressVM.BillToShipToLabel = "Ship-To";
                        }
                        else
                        {
                            addressVM.BillToShipToLabel = "";
                        }

                        retVal.CustomerAddresses.Add(addressVM);
                    }
                }

                // Drops the extra row fetched to detect more data; this happens before sorting, so
                // it is the last row in query order.
                if (retVal.HasMoreRecords) retVal.CustomerAddresses.RemoveAt(retVal.CustomerAddresses.Count - 1);
            }

            // Sorted by PrioritySeq so the primary address (0) leads within the page.
            retVal.CustomerAddresses.Sort((a, b) => a.PrioritySeq.CompareTo(b.PrioritySeq));
            // CustomerType is read again on each call, with the logged-in user's context rather
            // than the model's.
            retVal.CustomerType = GetCustomerTypeFromAPI(retVal.MasterCustomerId, retVal.SubCustomerId.ToString());

            retVal.SelectedAddressFilter = retVal.SelectedAddressFilter;
            retVal.VmPath = vmPath;

            if (persistState) State.Session.Set(queryKey, retVal);

            return retVal;
        }

        /// <summary>
        /// Returns the customer's RecordType, or "I" when no customer matches the two ids.
        /// </summary>
        private string GetCustomerTypeFromAPI(string masterCustomerId, string subCustomerId)
        {
            string customerType = "I";

            Customers customerAPIColl = (Customers)Global.GetCollectionReadOnly(new BusinessContext(WebCommon.Utils.LoggedInUserId, WebCommon.Utils.CurrentOrgId, WebCommon.Utils.CurrentOrgUnitId),
                                                                             NamespaceEnum.CustomerInfo, Customers.ClassName);
            customerAPIColl.Filter.Add(Customer.Properties.MasterCustomerId, masterCustomerId);
            customerAPIColl.Filter.Add(Customer.Properties.SubCustomerId, subCustomerId);
            customerAPIColl.Fill();

            if (customerAPIColl != null && customerAPIColl.Count > 0)
            {
                customerType = customerAPIColl[0].RecordType;
            }

            return customerType;
        }

        /// <summary>
        /// Makes the selected address primary and saves. When MakeAddressPrimary refuses, a bare
        /// model carrying only the unanswered issues is returned and nothing is saved. When the
        /// save fails the reloaded grid comes back with those issues, and success returns the
        /// reloaded grid. Returns null when no address matches.
        /// </summary>
        public ConstituentAddressInfoViewModel MarkAddressAsPrimary(string vmPath, bool persistState, ConstituentAddressInfoViewModel contextData)
        {
            ConstituentAddressInfoViewModel retVal = null;
            CustomerAddressDetail apiObj = null;
            API.Base.CustomerInfo.CustomerAddressDetails customerAddressCollection = (API.Base.CustomerInfo.CustomerAddressDetails)Global.GetCollection(new BusinessContext(((BaseViewModel)contextData).UserID, ((BaseViewModel)contextData).ORGID,
                                           ((BaseViewModel)contextData).ORGUNITID), NamespaceEnum.CustomerInfo, CustomerAddressDetails.ClassName);

            if (customerAddressCollection != null)
            {
                customerAddressCollection.Filter.Add(CustomerAddressDetail.Properties.MasterCustomerId, contextData.MasterCustomerId);
                customerAddressCollection.Filter.Add(CustomerAddressDetail.Properties.SubCustomerId, contextData.SubCustomerId.ToString());
                customerAddressCollection.Fill();

                if (customerAddressCollection.Count > 0)
                {
                    // Both id and type must match, since one address id can appear in rows of
                    // several types.
                    apiObj = customerAddressCollection.Find(c => c.CustomerAddressId == contextData.SelectedCusAddressID && c.AddressTypeCode.Equals(contextData.SelectedAddressType));
                }
            }
            if (apiObj != null)
            {
                if (!apiObj.MakeAddressPrimary())
                {
                    // issues is a lazy query: ConvertValidationIssue runs again each time it is
                    // enumerated, here for Any and again for AddRange.
                    var issues = Enumerable.Range(0, apiObj.ValidationIssues.Count).Select(i => new { i, validationIssue = apiObj.ValidationIssues[i] })
                        .Where(a => !a.validationIssue.Responded).Select(a => ConvertValidationIssue(a.validationIssue));

                    // When an address issue is present, duplicate-customer issues are left out so
                    // only the address dialog appears.
                    if (issues.Any(x => x is AddressIssueViewModel)) // address view model
                    {
                        issues = issues.Where(x => !(x is DuplicateCustomerIssueViewModel));  // check if address issue not message dialog
                    }

                    retVal = new ConstituentAddressInfoViewModel();
                    retVal.Issues.AddRange(issues);
                }

                else
                {
                    // Reset before reloading so the grid shows all addresses rather than only the
                    // one acted on.
                    contextData.SelectedCusAddressID = 0;
                    if (!customerAddressCollection.Save())
                    {
                        // The reload persists to session (true) whatever persistState was passed.
                        retVal = this.GetConstituentAddressInfoViewModel(vmPath, true, contextData);

                        var issues = Enumerable.Range(0, apiObj.ValidationIssues.Count).Select(i => new { i, validationIssue = apiObj.ValidationIssues[i] })
                            .Where(a => !a.validationIssue.Responded).Select(a => ConvertValidationIssue(a.validationIssue));

                        if (issues.Any(x => x is AddressIssueViewModel)) // address view model
                        {
                            issues = issues.Where(x => !(x is DuplicateCustomerIssueViewModel));  // check if address issue not message dialog
                        }

                        retVal.Issues.AddRange(issues);
                    }
                    else
                    {
                        retVal = this.GetConstituentAddressInfoViewModel(vmPath, true, contextData);
                    }
                }
            }
            return retVal;
        }

        /// <summary>
        /// Same flow as MarkAddressAsPrimary, with MakeAddressBad as the change: a refusal returns
        /// only the issues, a failed save the reloaded grid with issues, success the reloaded grid,
        /// and no match null.
        /// </summary>
        public ConstituentAddressInfoViewModel MarkAddressAsBad(string vmPath, bool persistState, ConstituentAddressInfoViewModel contextData)
        {
            ConstituentAddressInfoViewModel retVal = null;
            CustomerAddressDetail apiObj = null;
            API.Base.CustomerInfo.CustomerAddressDetails customerAddressCollection = (API.Base.CustomerInfo.CustomerAddressDetails)Global.GetCollection(new BusinessContext(((BaseViewModel)contextData).UserID, ((BaseViewModel)contextData).ORGID,
                                           ((BaseViewModel)contextData).ORGUNITID), NamespaceEnum.CustomerInfo, CustomerAddressDetails.ClassName);

            if (customerAddressCollection != null)
            {
                customerAddressCollection.Filter.Add(CustomerAddressDetail.Properties.MasterCustomerId, contextData.MasterCustomerId);
                customerAddressCollection.Filter.Add(CustomerAddressDetail.Properties.SubCustomerId, contextData.SubCustomerId.ToString());
                customerAddressCollection.Fill();

                if (customerAddressCollection.Count > 0)
                {
                    apiObj = customerAddressCollection.Find(c => c.CustomerAddressId == contextData.SelectedCusAddressID && c.AddressTypeCode.Equals(contextData.SelectedAddressType));
                }
            }
            if (apiObj != null)
            {
                if (!apiObj.MakeAddressBad())
                {
                    var issues = Enumerable.Range(0, apiObj.ValidationIssues.Count).Select(i => new { i, validationIssue = apiObj.ValidationIssues[i] })
                        .Where(a => !a.validationIssue.Responded).Select(a => ConvertValidationIssue(a.validationIssue));

                    if (issues.Any(x => x is AddressIssueViewModel)) // address view model
                    {
                        issues = issues.Where(x => !(x is DuplicateCustomerIssueViewModel));  // check if address issue not message dialog
                    }

                    retVal = new ConstituentAddressInfoViewModel();
                    retVal.Issues.AddRange(issues);
                }

                else
                {
                    contextData.SelectedCusAddressID = 0;
                    if (!customerAddressCollection.Save())
                    {
                        retVal = this.GetConstituentAddressInfoViewModel(vmPath, true, contextData);

                        var issues = Enumerable.Range(0, apiObj.ValidationIssues.Count).Select(i => new { i, validationIssue = apiObj.ValidationIssues[i] })
                            .Where(a => !a.validationIssue.Responded).Select(a => ConvertValidationIssue(a.validationIssue));

                        if (issues.Any(x => x is AddressIssueViewModel)) // address view model
                        {
                            issues = issues.Where(x => !(x is DuplicateCustomerIssueViewModel));  // check if address issue not message dialog
                        }

                        retVal.Issues.AddRange(issues);
                    }
                    else
                    {
                        retVal = this.GetConstituentAddressInfoViewModel(vmPath, true, contextData);
                    }
                }
            }
            return retVal;
        }

        /// <summary>
        /// Deletes the selected address of a customer and returns the rebuilt address grid, with
        /// the customer's unanswered issues added when the delete or its save failed. Returns null
        /// when the customer isn't found.
        /// </summary>
        public ConstituentAddressInfoViewModel DeleteAddress(string vmPath, bool persistState, ConstituentAddressInfoViewModel contextData)
        {
            ConstituentAddressInfoViewModel retVal = null;
            Customers customers = (Customers)Global.GetCollection(new BusinessContext(((BaseViewModel)contextData).UserID, ((BaseViewModel)contextData).ORGID,
                                           ((BaseViewModel)contextData).ORGUNITID), NamespaceEnum.CustomerInfo, Customers.ClassName);
            customers.Filter.Add(Customer.Properties.MasterCustomerId, contextData.MasterCustomerId);
            customers.Filter.Add(Customer.Properties.SubCustomerId, contextData.SubCustomerId.ToString());
            customers.Fill();

            // The address is deleted by the customer's own class (individual, company, committee
            // or subgroup), which queues the delete with his save.
            if (customers.Count > 0)
            {
                string recordType = customers[0].RecordType;
                customers = (Customers)Global.GetCollection(customers.BusinessContext, NamespaceEnum.CustomerInfo,
                    recordType == "C" ? "CompanyCustomers" : recordType == "T" ? "CommitteeCustomers" : recordType == "S" ? "SubgroupCustomers" : "IndividualCustomers");
                customers.Filter.Add(Customer.Properties.MasterCustomerId, contextData.MasterCustomerId);
                customers.Filter.Add(Customer.Properties.SubCustomerId, contextData.SubCustomerId.ToString());
                customers.Fill();
            }

            if (customers.Count > 0)
            {
                Customer apiObj = customers[0];
                // && short-circuits, so the save runs only when DeleteCustomerAddress accepts the
                // delete.
                bool deleted = apiObj.DeleteCustomerAddress(contextData.SelectedCusAddressID, contextData.SelectedAddressType) && customers.Save();

                // Cleared before the rebuild so the grid lists all remaining addresses.
                contextData.SelectedCusAddressID = 0;
                retVal = this.GetConstituentAddressInfoViewModel(vmPath, persistState, contextData);

                // Issues come from the customer object, where the delete and the save both report.
                if (!deleted)
                {
                    retVal.Issues.AddRange(Enumerable.Range(0, apiObj.ValidationIssues.Count).Select(i => apiObj.ValidationIssues[i])
                        .Where(issue => !issue.Responded).Select(issue => ConvertValidationIssue(issue)));
                }
            }
            return retVal;
        }

        /// <summary>
        /// Fills the persona container with the SalesEnabled setting (false when unset) and a
        /// launch URL for the analyzer application.
        /// </summary>
        public PersonaModelContainer GetPersonaModels(string vmPath, bool persistState, string userId, string orgId, string orgUnitId, string personaCode, string moduleName)
        {
            PersonaModelContainer retVal = new PersonaModelContainer();
            retVal.VmPath = vmPath;

            BusinessContext context = new BusinessContext(userId, orgId, orgUnitId);
            retVal.SalesEnabled = WebCommon.Utils.GetAppConfigValue<bool>("SalesEnabled", false);

            string assemblyName = string.Empty;
            string appName = "Milerel Data Analyzer";
            string url = string.Empty;
            // assemblyName is passed by ref but only the returned URL is used here.
            url = BusinessObjectsInterface.GenerateHTMLtoLaunchInfoView(context, appName, ref assemblyName);
            retVal.DataAnalyzerUrl = (url.Length == 0) ? CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValue("BUSINESSOBJECTS", "INFOVIEW", context) : url;

            return retVal;
        }


        /// <summary>
        /// Builds the add or edit credit card model together with its CustomerCreditCards
        /// collection, which SaveCustomerCreditCard later reads from queryKey + "_APIObj". A stored
        /// model and collection are reused as they are; otherwise an existing profile is loaded by
        /// CCProfileId (edit) or a new card is added for the customer, and the receipt type list is
        /// built. Country and state lists are rebuilt on every call.
        /// </summary>
        public CustomerCreditCardVM GetAddOrEditCustomerCreditCardVM(string vmPath, bool persistState, CustomerCreditCardVM contextData)
        {
            CustomerCreditCardVM retVal = null;
            CustomerCreditCards apiCollection = null;
            CustomerCreditCard apiObj = null;

            // Replacing a card is handled as add mode, with the address and expiration date made
            // editable.
            if (contextData.IsReplaceCard)
            {
                contextData.IsEditCreditCard = false;
                contextData.CanUpdateAddress = true;
                contextData.CanUpdateExpirationDate = true;
            }
            string queryKey = SessionKey + "." + contextData.ViewModelGuid;


            if (persistState)
            {
                // The model and its collection are read from session together; the first card of
                // the collection is the one the screen works on.
                retVal = State.Session.Get<CustomerCreditCardVM>(queryKey);
                apiCollection = State.Session.Get<CustomerCreditCards>(queryKey + "_APIObj");

                if (apiCollection != null && apiCollection.Count > 0)
                {
                    apiObj = apiCollection[0];
                }
            }

            if (retVal == null)
            {
                retVal = new CustomerCreditCardVM();
                // A new model has its own guid, so the session entries are keyed by it rather than
                // by the posted guid.
                queryKey = SessionKey + "." + retVal.ViewModelGuid;
                retVal.CallerViewModelGuid = contextData.CallerViewModelGuid;

                apiCollection = (CustomerCreditCards)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID,
                              contextData.ORGUNITID), NamespaceEnum.CustomerInfo, CustomerCreditCards.ClassName);

                if (contextData.IsEditCreditCard.GetValueOrDefault())
                {
                    apiCollection.Filter.Add(CustomerCreditCard.Properties.CustomerCreditCardProfileId, contextData.CCProfileId.ToString());
                    apiCollection.Fill();

                    // Edit mode expects the profile to exist; apiCollection[0] is the loaded
                    // profile.
                    apiObj = apiCollection[0];
                }
                else
                {
                    // A new card is added to the collection and tied to the customer, so the later
                    // save inserts it.
                    apiObj = apiCollection.Add();
                    apiObj.SetCustomer(contextData.MasterCustomerId, contextData.SubCustomerId);
                }


                CommonHelper.UpdateViewModel(apiObj, retVal, true);

                // The schema attributes of the expiration date and card reference properties go to
                // the view under the keys ExpirationDate and CardNum.
                retVal.ApiAttributes.Add("ExpirationDate", CommonHelper.GetApiAttributes(apiObj, apiObj.Schema[CustomerCreditCard.Properties.CCExpirationDate]));
                retVal.ApiAttributes.Add("CardNum", CommonHelper.GetApiAttributes(apiObj, apiObj.Schema[CustomerCreditCard.Properties.CCReference]));


                // DateTime.MinValue stands for no date set; the model then keeps the value it
                // already has.
                if (apiObj.CCExpirationDate != DateTime.MinValue)
                {
                    retVal.ExpirationDate = apiObj.CCExpirationDate;
                }
                if (!string.IsNullOrEmpty(apiObj.CCReference))
                {
                    retVal.CardNum = apiObj.CCReference;
                }

                // Whether address and expiration date may change comes from the card object here,
                // after the replace case set them above on the posted model.
                retVal.CanUpdateAddress = apiObj.CanUpdateAddress;
                retVal.CanUpdateExpirationDate = apiObj.CanUpdateExpirationDate;

                Dictionary<string, object> dictionary = new Dictionary<string, object>();
                dictionary.Add("OrganizationId", contextData.ORGID);
                dictionary.Add("OrganizationUnitId", contextData.ORGUNITID);

                // Receipt type filter: unless FilterReceipt has a value or the ORD parameter
                // USR_CC_RECEIPT_PREFIX is "ALL" (any case), only codes containing the parameter
                // value are listed. Example: value "CC" keeps "CC1" and "XCC"; a null value
                // becomes "" and keeps every code.
                string restrictCCProfileReceiptType = DRATATIXCachedApplicationParameter.GetCachedData(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), 
                                                                                                        contextData.ORGID, contextData.ORGUNITID, "ORD", "USR_CC_RECEIPT_PREFIX")?.ParameterValue;

                List<LookUpTypeViewModel> rcptTypelst = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID,
                    "CustomerInfo.CustomerCreditCards.ReceiptTypeCode", dictionary).Collection;
                List<CachedARReceiptType> lstReceiptType = CachedARReceiptType.GetCachedData(new BusinessContext(((BaseViewModel)contextData).UserID,
                                ((BaseViewModel)contextData).ORGID, ((BaseViewModel)contextData).ORGUNITID), contextData.ORGID, contextData.ORGUNITID);
                
                if (rcptTypelst != null && rcptTypelst.Count > 0)
                {
                    bool isReceiptTypeAllowed = false;

                    foreach (var appCode in rcptTypelst)
                    {
                        // Contains matches anywhere in the code, not only at its start.
                        if ((!contextData.FilterReceipt.HasValue && !string.Equals(restrictCCProfileReceiptType, "ALL", StringComparison.InvariantCultureIgnoreCase)) && !appCode.Code.Contains(restrictCCProfileReceiptType ?? string.Empty))
                            continue;

                        // The DRATATIXAoReceipt flag of the cached receipt type with the same
                        // code, false when the code is not cached. With IsMBRworkflow set only
                        // codes whose flag is true are listed; otherwise every code that passed
                        // the filter is.
                        isReceiptTypeAllowed = lstReceiptType.Where(obj => obj.ReceiptTypeCode == appCode.Code).Select(obj => obj.DRATATIXAoReceipt).FirstOrDefault(); 
                        

                        if (!contextData.IsMBRworkflow || (contextData.IsMBRworkflow &&  isReceiptTypeAllowed ))
                        {
                            retVal.ReceiptTypeList.Add(new LookUpTypeViewModel()
                            {
                                Code = appCode.Code,
                                Desc = appCode.Desc
                            });
                        }
                    }
                }

                
            }

            // Posted values are copied onto the model on every call, after any values read from
            // the API.
            Utility.CopyValues(contextData, retVal, false);

            retVal.CountryList = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId,
                                  Utils.CurrentOrgUnitId, "CustomerInfo.CustomerAddresses.CountryCode").Collection;

            // An empty country falls back to "USA", which also selects the state list below.
            if (string.IsNullOrEmpty(retVal.Country))
            {
                retVal.Country = "USA";
            }

            retVal.StateList = GetAllActiveStates(Utils.LoggedInUserId, Utils.CurrentOrgId,
                                    Utils.CurrentOrgUnitId, retVal.Country);

            retVal.VmPath = string.IsNullOrEmpty(vmPath) ? "AddCustomerCreditCardView" : vmPath.Replace("-", ".");

            // For a replacement the posted card number and expiration date are set again after the
            // copy.
            if (contextData.IsReplaceCard)
            {
                retVal.CardNum = contextData.CardNum;
                retVal.ExpirationDate = contextData.ExpirationDate;
            }

            // The collection is stored beside the model so SaveCustomerCreditCard finds the same
            // objects.
            if (persistState)
            {
                State.Session.Set(queryKey, retVal);
                State.Session.Set(queryKey + "_APIObj", apiCollection);
            }

            return retVal;
        }

        /// <summary>
        /// Saves the card using the collection stored by GetAddOrEditCustomerCreditCardVM. An
        /// existing profile is changed through ReplaceCreditCard or UpdateCard; a new one gets
        /// number, expiration, issuer and start date set directly. On success the stored collection
        /// and answered keys are removed; on failure model and collection are stored again, and the
        /// keys are kept only while issues remain.
        /// </summary>
        public bool SaveCustomerCreditCard(CustomerCreditCardVM context)
        {
            string queryKey = SessionKey + "." + context.ViewModelGuid;
            CustomerCreditCards apiCollection = State.Session.Get<CustomerCreditCards>(queryKey + "_APIObj");
            CustomerCreditCard apiObj = null;
            // Keys answered in earlier failed attempts are read back so those questions are not
            // asked again.
            var respondedIssueKeys = State.Session.Get<List<string>>(queryKey + "_respondedIssueKeys") ?? new List<string>();


            if (apiCollection != null && apiCollection.Count > 0)
            {
                apiObj = apiCollection[0];

                // Posted values go onto the business object before the card calls below.
                CommonHelper.UpdateBusinessObject(context, apiObj);

                //Only if the credit card is existing to we call update card, as the cardnumber and 
                //expiration date is not editable if a existing record is present.
                if (!apiObj.IsNewObjectFlag)
                {
                    if (context.IsReplaceCard)
                    {
                        ReplaceCreditCard(context, apiObj, apiCollection);
                    }
                    else
                        apiObj.UpdateCard(context.ExpirationDate.GetValueOrDefault(), context.SecNum, context.Issuer,
                                      context.StartDate.GetValueOrDefault(), context.Name,
                                      context.AddressLine, context.City, context.State,
                                      context.PostalCode, context.Country);
                }
                else
                {
                    apiObj.CCExpirationDate = context.ExpirationDate.GetValueOrDefault();
                    apiObj.CCReference = context.CardNum;
                    apiObj.CCIssuerNumber = context.Issuer;
                    apiObj.CCStartDate = context.StartDate.GetValueOrDefault();
                }

            }

            // With no stored collection SaveBusinessObjectCollection returns false and the failure
            // branch runs.
            if (SaveBusinessObjectCollection(context, apiCollection, respondedIssueKeys))
            {
                State.Session.Remove(queryKey + "_APIObj");
                State.Session.Remove(queryKey + "_respondedIssueKeys");

                return true;
            }
            else
            {
                // Stored for the next round, when the user's answers are posted back with the same
                // guid.
                State.Session.Set(queryKey, context);
                State.Session.Set(queryKey + "_APIObj", apiCollection);

                // The answered keys are only needed while questions are still open.
                if (context.Issues.Any())
                {
                    State.Session.Set(queryKey + "_respondedIssueKeys", respondedIssueKeys);
                }
                else
                {
                    State.Session.Remove(queryKey + "_respondedIssueKeys");
                }

                return false;
            }
        }

        /// <summary>
        /// Swaps the profile's card for the posted one: pending new profiles are removed from the
        /// collection, an ICreditCard is built from the posted fields, and it is handed with the
        /// old and new receipt types to the profile's own ReplaceCreditCard.
        /// </summary>
        private void ReplaceCreditCard(CustomerCreditCardVM context, CustomerCreditCard customerCreditCard, CustomerCreditCards oCustomerCreditCards)
        {
            // Delete the new profile that was created.
            for (int i = oCustomerCreditCards.Count - 1; i > 0; i--)
            {
                // Walking backwards keeps the positions of unvisited entries valid while removing;
                // the loop stops before index 0, so the first entry stays.
                CustomerCreditCard c = oCustomerCreditCards[i];
                if (c.IsNewObjectFlag)
                {
                    oCustomerCreditCards.Remove(c);
                }
            }

            ICreditCard card = new CreditCard();

            card.CardNumber = context.CardNum;

            card.ExpirationDate = context.ExpirationDate.GetValueOrDefault();

            // The security code is set only when one was posted.
            if (!string.IsNullOrEmpty(context.SecNum))
            {
                card.CVV2Number = context.SecNum;
            }

            card.NameOnCard = context.Name;
            card.Address = context.AddressLine;
            card.City = context.City;
            card.State = context.State;
            card.Zip = context.PostalCode;
            card.CountryCode = context.Country;

            // Call the card replace method
            customerCreditCard.ReplaceCreditCard(context.CCProfileId, card, context.OldReceiptType, context.ReceiptType);
        }

        /// <summary>
        /// Builds the EFT model and its CustomerEftInfoList, stored under queryKey + "_APIObj" for
        /// SaveCustomerEft. A stored model is reused; otherwise ObjectID, when given, selects an
        /// existing record by its primary key parts, else a new record is added for the customer.
        /// The account type, prenote status and bank account status lists are loaded only for a new
        /// model.
        /// </summary>
        public CustomerEftVM GetAddCustomerEftVM(string vmPath, bool persistState, CustomerEftVM contextData)
        {
            CustomerEftVM retVal = null;
            CustomerEftInfoList apiCollection = null;
            CustomerEftInfo apiObj = null;

            string queryKey = SessionKey + "." + contextData.ViewModelGuid;

            if (persistState)
            {
                retVal = State.Session.Get<CustomerEftVM>(queryKey);
                apiCollection = State.Session.Get<CustomerEftInfoList>(queryKey + "_APIObj");

                if (apiCollection != null && apiCollection.Count > 0)
                {
                    apiObj = apiCollection[0];
                }
            }

            if (retVal == null)
            {
                retVal = new CustomerEftVM();
                // Unlike the card model, the EFT model keeps the posted guid, so its session key
                // matches the one the caller already holds.
                retVal.ViewModelGuid = contextData.ViewModelGuid;
                retVal.CallerViewModelGuid = contextData.CallerViewModelGuid;

                apiCollection = (CustomerEftInfoList)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID,
                              contextData.ORGUNITID), NamespaceEnum.CustomerInfo, CustomerEftInfoList.ClassName);

                if (!string.IsNullOrEmpty(contextData.ObjectID))
                {
                    // ObjectID holds the key values separated by "|" in primary key order; see
                    // AddFiltersFromObjectid.
                    AddFiltersFromObjectid(apiCollection, contextData.ObjectID);
                    apiCollection.Fill();

                    apiObj = apiCollection[0];
                }
                else
                {
                    // A new EFT record is tied to the customer by setting both ids directly.
                    apiObj = apiCollection.Add();
                    apiObj.MasterCustomerId = contextData.MasterCustomerId;
                    apiObj.SubCustomerId = contextData.SubCustomerId;
                }

                CommonHelper.UpdateViewModel(apiObj, retVal, true);
                retVal.AccountDescription = apiObj.AccountDescription;

                Dictionary<string, object> dictionary = new Dictionary<string, object>();
                dictionary.Add("OrganizationId", contextData.ORGID);
                dictionary.Add("OrganizationUnitId", contextData.ORGUNITID);

                List<LookUpTypeViewModel> codeListForEft = GetCodeListByProperty(contextData.UserID, contextData.ORGID,
                    contextData.ORGUNITID, "CustomerInfo.CustomerEftInfoList.AccountTypeCode", dictionary).Collection;

                if (codeListForEft != null && codeListForEft.Count > 0)
                {
                    foreach (var appCode in codeListForEft)
                    {
                        retVal.AcctTypeList.Add(new LookUpTypeViewModel()
                        {
                            Code = appCode.Code,
                            Desc = appCode.Desc
                        });
                    }
                }

                codeListForEft = GetCodeListByProperty(contextData.UserID, contextData.ORGID,
                    contextData.ORGUNITID, "CustomerInfo.CustomerEftInfoList.PrenoteStatusCode", dictionary).Collection;

                if (codeListForEft != null && codeListForEft.Count > 0)
                {
                    foreach (var appCode in codeListForEft)
                    {
                        retVal.PrenoteStatusList.Add(new LookUpTypeViewModel()
                        {
                            Code = appCode.Code,
                            Desc = appCode.Desc
                        });
                    }
                }

                codeListForEft = GetCodeListByProperty(contextData.UserID, contextData.ORGID,
                    contextData.ORGUNITID, "CustomerInfo.CustomerEftInfoList.BankAccountStatusCode", dictionary).Collection;
                if (codeListForEft != null && codeListForEft.Count > 0)
                {
                    foreach (var appCode in codeListForEft)
                    {
                        retVal.BankAcctStatusList.Add(new LookUpTypeViewModel()
                        {
                            Code = appCode.Code,
                            Desc = appCode.Desc
                        });
                    }
                }

            }

            // Posted values are copied onto the model on every call, reused or new.
            Utility.CopyValues(contextData, retVal, false);

            retVal.VmPath = string.IsNullOrEmpty(vmPath) ? "AddCustomerEftView" : vmPath.Replace("-", ".");

            if (persistState)
            {
                State.Session.Set(queryKey, retVal);
                State.Session.Set(queryKey + "_APIObj", apiCollection);
            }

            return retVal;
        }

        /// <summary>
        /// Builds a read-only card view. The profile is reloaded by CCProfileId on every call and
        /// the model filled from it, and country and state descriptions are resolved. A stored
        /// model is only a starting point; the card data always come from the API.
        /// </summary>
        public CustomerCreditCardVM GetReadOnlyCustomerCreditCardVM(string vmPath, bool persistState, CustomerCreditCardVM contextData)
        {
            string queryKey = SessionKey + "." + contextData.ViewModelGuid;

            CustomerCreditCardVM retVal = null;

            if (persistState)
            {
                retVal = State.Session.Get<CustomerCreditCardVM>(queryKey);
            }

            if (retVal == null)
            {
                retVal = new CustomerCreditCardVM();
                queryKey = SessionKey + "." + retVal.ViewModelGuid;
                retVal.CallerViewModelGuid = contextData.CallerViewModelGuid;
            }

            Utility.CopyValues(contextData, retVal, false);

            CustomerCreditCards apiCollection = (CustomerCreditCards)Global.GetCollection(new BusinessContext(retVal.UserID, retVal.ORGID,
                              retVal.ORGUNITID), NamespaceEnum.CustomerInfo, CustomerCreditCards.ClassName);

            apiCollection.Filter.Add(CustomerCreditCard.Properties.CustomerCreditCardProfileId, contextData.CCProfileId.ToString());
            apiCollection.Fill();

            // The profile must exist; apiCollection[0] is the loaded one.
            CustomerCreditCard apiObj = apiCollection[0];

            CommonHelper.UpdateViewModel(apiObj, retVal, true);

            if (apiObj.CCExpirationDate != DateTime.MinValue)
            {
                retVal.ExpirationDate = apiObj.CCExpirationDate;
            }
            if (!string.IsNullOrEmpty(apiObj.CCReference))
            {
                retVal.CardNum = apiObj.CCReference;
            }

            retVal.CountryList = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId,
                                  Utils.CurrentOrgUnitId, "CustomerInfo.CustomerAddresses.CountryCode").Collection;

            if (string.IsNullOrEmpty(retVal.Country))
            {
                retVal.Country = "USA";
            }

            retVal.StateList = GetAllActiveStates(Utils.LoggedInUserId, Utils.CurrentOrgId,
                                   Utils.CurrentOrgUnitId, retVal.Country);

            // A description is looked up only when none is set and the code is in the list; in
            // every other case the description becomes the code itself. Example: Country "USA"
            // listed with an empty CountryDesc shows the list's text; Country "ZZ" not listed
            // shows "ZZ".
            if (string.IsNullOrEmpty(retVal.CountryDesc) && retVal.CountryList.Any(c => c.Code.Equals(retVal.Country)))
            {
                retVal.CountryDesc = retVal.CountryList.First(c => c.Code.Equals(retVal.Country)).Desc;
            }
            else
            {
                retVal.CountryDesc = retVal.Country;
            }

            // States are resolved the same way, against the state list of the chosen country.
            if (string.IsNullOrEmpty(retVal.StateDesc) && retVal.StateList.Any(c => c.Code.Equals(retVal.State)))
            {
                retVal.StateDesc = retVal.StateList.First(c => c.Code.Equals(retVal.State)).Desc;
            }
            else
            {
                retVal.StateDesc = retVal.State;
            }

            retVal.VmPath = string.IsNullOrEmpty(vmPath) ? "ReadOnlyCreditCardView" : vmPath.Replace("-", ".");

            if (persistState)
            {
                State.Session.Set(queryKey, retVal);
            }

            return retVal;
        }

        /// <summary>
        /// Same flow as SaveCustomerCard for the EFT record: posted values go onto the stored
        /// record, AccountDescription is set as well, and it is saved with the remembered answered
        /// keys.
        /// </summary>
        public bool SaveCustomerEft(CustomerEftVM context)
        {
            string queryKey = SessionKey + "." + context.ViewModelGuid;
            CustomerEftInfoList apiCollection = State.Session.Get<CustomerEftInfoList>(queryKey + "_APIObj");
            CustomerEftInfo apiObj = null;
            var respondedIssueKeys = State.Session.Get<List<string>>(queryKey + "_respondedIssueKeys") ?? new List<string>();


            if (apiCollection != null && apiCollection.Count > 0)
            {
                apiObj = apiCollection[0];

                CommonHelper.UpdateBusinessObject(context, apiObj);
                apiObj.AccountDescription = context.AccountDescription;

            }

            if (SaveBusinessObjectCollection(context, apiCollection, respondedIssueKeys))
            {
                // On success the model entry is removed too, not just the collection and keys.
                State.Session.Remove(queryKey);
                State.Session.Remove(queryKey + "_APIObj");
                State.Session.Remove(queryKey + "_respondedIssueKeys");
                return true;
            }
            else
            {
                State.Session.Set(queryKey, context);
                State.Session.Set(queryKey + "_APIObj", apiCollection);

                if (context.Issues.Any())
                {
                    State.Session.Set(queryKey + "_respondedIssueKeys", respondedIssueKeys);
                }
                else
                {
                    State.Session.Remove(queryKey + "_respondedIssueKeys");
                }
                return false;
            }
        }

        /// <summary>
        /// Builds one page of the customer's card profiles with the same widen-on-LoadMore paging
        /// as the address grid, plus the user's add, edit and delete permissions. A non-zero
        /// SelectedCustomerCreditCardID narrows the list to that profile.
        /// </summary>
        public CustomerCreditCardListVM GetCustomerCreditCardList(string vmPath, bool persistState, CustomerCreditCardListVM contextData)
        {
            string queryKey = SessionKey + contextData.ViewModelGuid;

            CustomerCreditCardListVM retVal = null;
            CustomerOrderCreditCardDetailViewList apiCollection = null;

            if (persistState)
            {
                retVal = State.Session.Get<CustomerCreditCardListVM>(queryKey);
            }

            if (retVal == null)
            {
                retVal = new CustomerCreditCardListVM();
                retVal.ViewModelGuid = contextData.ViewModelGuid;
            }
            else
            {
                //As we are generating the screen, clear any messages generated in the old request.
                retVal.Issues.Clear();
            }

            Utility.CopyValues(contextData, retVal, false);

            int pageSize = WebCommon.Utils.GetAppConfigValue<int>("PageSize", 20);

            // LoadMore widens the stored limit by PageSize; a model with no limit starts at the
            // MaxRecordsReturn setting.
            if (contextData.LoadMore != null && contextData.LoadMore.Value)
            {
                retVal.MaxRecordsReturn += pageSize;
            }
            else if (retVal.MaxRecordsReturn == 0)
            {
                retVal.MaxRecordsReturn = WebCommon.Utils.GetAppConfigValue<int>("MaxRecordsReturn", 20);
            }

            apiCollection = (CustomerOrderCreditCardDetailViewList)(Global.GetCollectionReadOnly(new API.Core.BusinessContext(retVal.UserID, retVal.ORGID, retVal.ORGUNITID), NamespaceEnum.CustomerInfo, CustomerOrderCreditCardDetailViewList.ClassName));

            if (apiCollection != null)
            {
                // One row past the limit is fetched so HasMoreRecords can be set; that row is
                // removed after the loop.
                apiCollection.MaximumRows = retVal.MaxRecordsReturn + 1;
                apiCollection.Filter.Add(CustomerOrderCreditCardDetailView.Properties.MasterCustomerId, retVal.MasterCustomerId);
                apiCollection.Filter.Add(CustomerOrderCreditCardDetailView.Properties.SubCustomerId, retVal.SubCustomerId.ToString());
                if (contextData.SelectedCustomerCreditCardID != 0)
                {
                    apiCollection.Filter.Add(CustomerOrderCreditCardDetailView.Properties.CustomerCreditCardProfileId, contextData.SelectedCustomerCreditCardID.ToString());
                }

                apiCollection.Fill();

                retVal.HasMoreRecords = apiCollection.Count == retVal.MaxRecordsReturn + 1 ? true : false;
                // Cleared because a stored model still holds the previous page.
                retVal.CustomerCreditCardList.Clear();

                if (apiCollection.Count > 0)
                {
                    for (int i = 0; i < apiCollection.Count; i++)
                    {
                        var creditCardVM = new CustomerCreditCardVM();
                        CommonHelper.UpdateViewModel(apiCollection[i], creditCardVM, true);

                        if (apiCollection[i].CCExpirationDate != DateTime.MinValue)
                        {
                            creditCardVM.ExpirationDate = apiCollection[i].CCExpirationDate;
                        }
                        if (!string.IsNullOrEmpty(apiCollection[i].CCReference))
                        {
                            creditCardVM.CardNum = apiCollection[i].CCReference;
                        }

                        creditCardVM.UsedInOrder = apiCollection[i].UsedInOrder;

                        retVal.CustomerCreditCardList.Add(creditCardVM);
                    }
                }

                if (retVal.HasMoreRecords) retVal.CustomerCreditCardList.RemoveAt(retVal.CustomerCreditCardList.Count - 1);
            }

            // Permissions are checked on the first vmPath segment plus ".CustomerCreditCard"; for
            // example vmPath "Sales-Card-List" gives "Sales.CustomerCreditCard".
            var moduleLocation = GetSecurityApplication(vmPath, "CustomerCreditCard");
            var user = System.Web.HttpContext.Current.User.Identity;
            retVal.HasAddPermission = user.CanAccessApplication(moduleLocation, Owin.Security.MixedAuth.PermissionType.Add);
            retVal.HasEditPermission = user.CanAccessApplication(moduleLocation, Owin.Security.MixedAuth.PermissionType.Update);
            retVal.HasDeletePermission = user.CanAccessApplication(moduleLocation, Owin.Security.MixedAuth.PermissionType.Delete);

            retVal.VmPath = vmPath.Replace("-", ".");

            if (persistState)
            {
                State.Session.Set(queryKey, retVal);
            }

            return retVal;
        }

        /// <summary>
        /// Returns the batch chooser stored under SessionKey.guid, creating it on the first call
        /// with the caller's events, context, form values and the currently open batch. The session
        /// is read and written whatever persistState says, and a stored chooser comes back
        /// unchanged. OpenBatch and CloseAndOpenBatch expect this entry to exist.
        /// </summary>
        public BatchChooser GetBatchChooserViewModel(string vmPath, bool persistState, BatchChooser contextData, Dictionary<string, string> formCollection)
        {
            string queryKey = SessionKey + "." + contextData.ViewModelGuid;

            BatchChooser retVal = State.Session.Get<BatchChooser>(queryKey);

            // Only a new chooser takes the posted values; later calls keep what the first call
            // stored.
            if (retVal == null)
            {
                retVal = new BatchChooser();
                retVal.VmPath = vmPath;
                retVal.Alert = contextData.Alert;
                retVal.CancelEvent = contextData.CancelEvent;
                retVal.ContinueEvent = contextData.ContinueEvent;
                retVal.ChooserFormValues = formCollection;
                retVal.CallerContext = contextData.CallerContext;
                retVal.ViewModelGuid = contextData.ViewModelGuid;
                retVal.CallerViewModelGuid = contextData.CallerViewModelGuid;
                retVal.ContinueViewModelGuid = contextData.ContinueViewModelGuid;
                retVal.OpenedBatch = WebCommon.Utils.CurrentBatchId;
                retVal.ErrorDismissible = true;
                retVal.ErrorMessageType = "Warning";
                retVal.ErrorMessageResourceKey = "actionfailedmessage";
            }

            // Written on every call, so the chooser exists for the open and close calls that
            // follow.
            State.Session.Set(queryKey, retVal);

            return retVal;
        }

        /// <summary>
        /// Hands the request to the chooser repository after giving it this repository's session
        /// state.
        /// </summary>
        public GenericLookUpViewModel GetGenericLookUpViewModel(string vmPath, bool loadFromDB, bool saveToDB, GenericLookUpViewModel contextData)
        {
            if (chooserRepostiory.State == null) chooserRepostiory.State = State;
            return chooserRepostiory.GetGenericLookUpViewModel(vmPath, loadFromDB, saveToDB, contextData);
        }

        /// <summary>
        /// Opens a batch for editing using the chooser stored by GetBatchChooserViewModel, which
        /// must exist for the guid. Success sets OpenedBatch; a refusal puts the batch's unanswered
        /// issues on the chooser and stores chooser and batch collection. A batch not found as
        /// exactly one row, or no batch at all, gives Success false.
        /// </summary>
        public BatchChooser OpenBatch(string batch, bool persistState, BatchChooser context)
        {
            string queryKey = SessionKey + "." + context.ViewModelGuid;
            BatchChooser retVal = State.Session.Get<BatchChooser>(queryKey);
           
            // An empty argument uses the chooser's BatchToOpen; a given batch is remembered there
            // for later calls.
            if (string.IsNullOrEmpty(batch))
                batch = retVal.BatchToOpen;
            else
                retVal.BatchToOpen = batch;

            if (!string.IsNullOrEmpty(batch))
            {
                //See if we have this in session.
                ARBatches apiCollection = State.Session.Get<ARBatches>(queryKey + "_APIObj");
                // A stored collection is reused only when it holds exactly one row for the same
                // batch id, compared culture-invariantly and with case; otherwise the batch is
                // read again.
                if (apiCollection == null || apiCollection.Count != 1 || !string.Equals(apiCollection[0].Batch, batch, System.StringComparison.InvariantCulture))
                {
                    apiCollection = (ARBatches)Global.GetCollection(
                        new BusinessContext(WebCommon.Utils.LoggedInUserId, WebCommon.Utils.CurrentOrgId, WebCommon.Utils.CurrentOrgUnitId),
                        NamespaceEnum.AccountingInfo, ARBatches.ClassName);

                    apiCollection.Filter.Add(ARBatch.Properties.Batch, batch);
                    apiCollection.Fill();
                }

                if (apiCollection.Count == 1)
                {
                    // OpenBatchForEdit decides; its validation issues explain a refusal.
                    retVal.Success = apiCollection[0].OpenBatchForEdit();
                    if (retVal.Success == true)
                    {
                        retVal.OpenedBatch = apiCollection[0].Batch;

                    }
                    else
                    {
                        //If there is a validation issue, save the status in session.
                        retVal.Issues.Clear();

                        // No answered keys are passed, so every issue of the batch collection is
                        // shown.
                        this.AddNonRespondedVIsToVM(retVal.Issues, apiCollection, new List<string>());

                        State.Session.Set(queryKey, retVal);
                        State.Session.Set(queryKey + "_APIObj", apiCollection);
                    }

                    return retVal;
                }
                else
                {
                    retVal.Success = false;
                    return retVal;
                }
            }
            else
            {
                retVal.Success = false;
                return retVal;
            }
        }

        /// <summary>
        /// Closes the open batch and opens another, asking the user first when a different batch is
        /// open. The first call adds the question BATCH_CURRENTLY_OPEN_BATCH_EXISTS_ISSUE and
        /// returns Success false. The next call reads the posted answer from the chooser's issues:
        /// "Yes" goes on, while "No" or no answer returns false. Then the current batch, if any, is
        /// closed and the new one opened; a failure in either puts that batch's issues on the
        /// chooser.
        /// </summary>
        public BatchChooser CloseAndOpenBatch(string batch, bool persistState, BatchChooser context)
        {
            string queryKey = SessionKey + "." + context.ViewModelGuid;
            BatchChooser retVal = State.Session.Get<BatchChooser>(queryKey);
            ARBatches newBatchCollection = State.Session.Get<ARBatches>(queryKey + "_APIObj");
            // Posted values, including an answered question, are copied onto the stored chooser
            // before it is checked.
            Utility.CopyValues(context, retVal, false);
            if (retVal == null)
            {
                return new BatchChooser() { Success = false };
            }

            // An empty argument uses the remembered BatchToOpen; a given batch replaces it.
            if (string.IsNullOrEmpty(batch))
                batch = retVal.BatchToOpen;
            else
                retVal.BatchToOpen = batch;

            // The stored collection is reused only when it is exactly the requested batch;
            // otherwise the batch is read again.
            if (!(newBatchCollection != null && newBatchCollection.Count == 1 && string.Equals(newBatchCollection[0].Batch, batch, System.StringComparison.InvariantCulture)))
            {
                newBatchCollection = (ARBatches)Global.GetCollection(
                    new BusinessContext(WebCommon.Utils.LoggedInUserId, WebCommon.Utils.CurrentOrgId, WebCommon.Utils.CurrentOrgUnitId),
                    NamespaceEnum.AccountingInfo, ARBatches.ClassName);

                newBatchCollection.Filter.Add(ARBatch.Properties.Batch, batch);
                newBatchCollection.Fill();
            }
            
            //Check if the batch is already opened.
            if (!string.Equals(WebCommon.Utils.CurrentBatchId, batch, System.StringComparison.InvariantCulture)
                && retVal.SkipQuestion != true)
            {
                // The question is built on the new batch's first row, with the current and the new
                // batch ids as message arguments.
                IssueBase openedBatchExistsIssue
                    = new IssueBase("BATCH_CURRENTLY_OPEN_BATCH_EXISTS_ISSUE"
                                    , newBatchCollection[0], string.Empty, new string[] { WebCommon.Utils.CurrentBatchId, newBatchCollection[0].Batch });

                // Found by key among the chooser's issues; null means the question has not been
                // asked yet.
                QuestionIssueViewModel openedBatchQuestion
                    = (QuestionIssueViewModel)retVal.Issues.Find((issue) => issue.IssueKey == openedBatchExistsIssue.Key);
                if (openedBatchQuestion == null)
                {
                    retVal.Issues.Clear();
                    retVal.Issues.Add(ConvertValidationIssue(openedBatchExistsIssue));
                    if (persistState)
                    {
                        State.Session.Set(queryKey, retVal);
                        State.Session.Set(queryKey + "_APIObj", newBatchCollection);
                    }
                    retVal.Success = false;
                    return retVal;
                }

                //Check if there is a response and handle it.
                if (string.Equals(openedBatchQuestion.SelectedResponse, "Yes", StringComparison.InvariantCultureIgnoreCase))
                {
                    // "Yes" removes the question, and SkipQuestion lets the rest of this call go
                    // past it.
                    retVal.Issues.Remove(openedBatchQuestion);
                    retVal.SkipQuestion = true;
                }
                else if (string.Equals(openedBatchQuestion.SelectedResponse, "No", StringComparison.InvariantCultureIgnoreCase))
                {
                    // "No" drops the question and stops; the stored chooser and collection are
                    // kept for another try.
                    retVal.Issues.Remove(openedBatchQuestion);
                    if (persistState)
                    {
                        State.Session.Set(queryKey, retVal);
                        State.Session.Set(queryKey + "_APIObj", newBatchCollection);
                    }
                    retVal.Success = false;
                    return retVal;
                }
                else
                {
                    // No answer yet: the question stays on the chooser and the call stops.
                    if (persistState)
                    {
                        State.Session.Set(queryKey, retVal);
                        State.Session.Set(queryKey + "_APIObj", newBatchCollection);
                    }
                    retVal.Success = false;
                    return retVal;
                }
            }

            // Reached when a different batch is open and the question was answered "Yes" or
            // skipped.
            if (!string.Equals(WebCommon.Utils.CurrentBatchId, batch, System.StringComparison.InvariantCulture))
            {
                ARBatches oldBatchCollection = State.Session.Get<ARBatches>(queryKey + "_APIObj2");
                if (oldBatchCollection == null || oldBatchCollection.Count != 1)
                {
                    oldBatchCollection = (ARBatches)Global.GetCollection(
                         new BusinessContext(WebCommon.Utils.LoggedInUserId, WebCommon.Utils.CurrentOrgId, WebCommon.Utils.CurrentOrgUnitId),
                         NamespaceEnum.AccountingInfo, ARBatches.ClassName);
                    oldBatchCollection.Filter.Add(ARBatch.Properties.Batch, WebCommon.Utils.CurrentBatchId);
                    oldBatchCollection.Fill();
                }
                bool success = true;
                // With no current batch there is nothing to close, so success stays true and the
                // new batch is opened directly.
                if (!string.IsNullOrEmpty(WebCommon.Utils.CurrentBatchId))
                {                    
                    success = oldBatchCollection[0].CloseEditingBatch();
                }
                if (success)
                {
                    success = newBatchCollection[0].OpenBatchForEdit();
                    if (success)
                    {
                        retVal.OpenedBatch = newBatchCollection[0].Batch;
                        retVal.Success = true;
                        return retVal;
                    }
                    else
                    {
                        // After a failed open no batch counts as opened, since the old one was
                        // already closed.
                        retVal.OpenedBatch = string.Empty;

                        AddNonRespondedVIsToVM(retVal.Issues, newBatchCollection, new List<string>());

                        if (persistState)
                        {
                            State.Session.Set(queryKey, retVal);
                            State.Session.Set(queryKey + "_APIObj", newBatchCollection);
                        }
                        retVal.Success = false;
                        return retVal;
                    }
                }
                else
                {
                    // A failed close keeps the old batch open and shows its issues; the new batch
                    // is not touched.
                    AddNonRespondedVIsToVM(retVal.Issues, oldBatchCollection, new List<string>());

                    if (persistState)
                    {
                        State.Session.Set(queryKey, retVal);
                        State.Session.Set(queryKey + "_APIObj", newBatchCollection);
                    }
                    retVal.Success = false;
                    return retVal;
                }

            }
            else
            {
                // The requested batch is already the open one: nothing to close or open.
                retVal.Success = true;
                return retVal;
            }


        }

        /// <summary>
        /// Deletes the selected card profile with the same question round trip as the other saves.
        /// The collection stored under SessionKey.guid + "_APIObj" is reused unless it is missing
        /// or another card is now selected, in which case the profile is read again. Success
        /// returns a freshly loaded list and clears the stored entries; otherwise list, collection
        /// and answered keys stay in session.
        /// </summary>
        public CustomerCreditCardListVM DeleteCustomerCreditCard(string vmPath, bool persistState, CustomerCreditCardListVM contextData)
        {
            string queryKey = SessionKey + "." + contextData.ViewModelGuid;

            CustomerCreditCardListVM model = State.Session.Get<CustomerCreditCardListVM>(queryKey);
            CustomerCreditCards collection = State.Session.Get<CustomerCreditCards>(queryKey + "_APIObj");
            var respondedIssueKeys = State.Session.Get<List<string>>(queryKey + "_respondedIssueKeys") ?? new List<string>();
            long selectedId = Convert.ToInt64(contextData.SelectedCustomerCreditCardID);

            // A changed selection compared with the stored list forces a fresh read, so the remove
            // below acts on the card now selected.
            if (collection == null || (model != null && contextData.SelectedCustomerCreditCardID != 0 && model.SelectedCustomerCreditCardID != contextData.SelectedCustomerCreditCardID))
            {
                collection = (CustomerCreditCards)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID,
                              contextData.ORGUNITID), NamespaceEnum.CustomerInfo, CustomerCreditCards.ClassName);

                if (collection != null)
                {
                    collection.Filter.Add(CustomerCreditCard.Properties.MasterCustomerId, contextData.MasterCustomerId);
                    collection.Filter.Add(CustomerCreditCard.Properties.SubCustomerId, contextData.SubCustomerId.ToString());
                    collection.Filter.Add(CustomerCreditCard.Properties.CustomerCreditCardProfileId, contextData.SelectedCustomerCreditCardID.ToString());
                    collection.Fill();
                }
            }

            if (model == null)
            {
                // Without a stored list a fresh one is built for the customer with a limit of 20
                // rows and no session writes, so issues have somewhere to go.
                model = GetCustomerCreditCardList(vmPath, false,
                    new CustomerCreditCardListVM() { MasterCustomerId = contextData.MasterCustomerId, SubCustomerId = contextData.SubCustomerId, MaxRecordsReturn = 20 });
            }

            // The filled collection holds at most the selected profile, so removing the first row
            // removes that profile.
            if (collection != null && collection.Count > 0)
            {
                collection.Remove(collection[0]);
            }


            // Issues already on the collection are shown instead of saving again.
            if (collection.ValidationIssues.Count == 0)
            {
                Utility.CopyValues(contextData, model, false);

                if (SaveBusinessObjectCollection(model, collection, respondedIssueKeys))
                {
                    model = GetCustomerCreditCardList(vmPath, true, new CustomerCreditCardListVM() { MasterCustomerId = contextData.MasterCustomerId, SubCustomerId = contextData.SubCustomerId, MaxRecordsReturn = 20, ViewModelGuid = contextData.ViewModelGuid });
                    State.Session.Remove(queryKey);
                    State.Session.Remove(queryKey + "_APIObj");
                    State.Session.Remove(queryKey + "_respondedIssueKeys");

                    return model;
                }
            }
            else
            {
                AddNonRespondedVIsToVM(model.Issues, collection, respondedIssueKeys);
            }

            // Reached after a failed save or when issues were pending; everything needed for the
            // next answer round is stored.
            State.Session.Set(queryKey, model);
            State.Session.Set(queryKey + "_APIObj", collection);

            if (model.Issues.Any())
            {
                State.Session.Set(queryKey + "_respondedIssueKeys", respondedIssueKeys);
            }
            else
            {
                State.Session.Remove(queryKey + "_respondedIssueKeys");
            }

            return model;
        }

        /// <summary>
        /// First dash-separated segment of vmPath, then "." and the form id; RemoveEmptyEntries
        /// skips empty segments, so "-Sales-X" also gives "Sales." plus the form id.
        /// </summary>
        private static string GetSecurityApplication(string vmPath, string formId)
        {
            var paths = vmPath.Split(new[] { "-" }, StringSplitOptions.RemoveEmptyEntries);
            var subSystem = paths[0];
            return subSystem + "." + formId;
        }

        /// <summary>
        /// Loads the user's favorites of one type, ordered by SortOrder descending, with
        /// widen-on-LoadMore paging and the type's capacity, and keeps the list and its collection
        /// in session for the move, delete and add calls. The list is rebuilt when nothing is
        /// stored or LoadMore is set; otherwise the stored list only gets the posted values and a
        /// fresh subsystem lookup.
        /// </summary>
        public FavoritesVM GetFavoriteDetails(string vmPath, bool persistState, FavoritesVM contextData)
        {
            string queryKey = SessionKey + "." + contextData.ViewModelGuid;
            FavoritesVM retVal = null;
            FavoriteVM favVM = null;
            PersonaSecurityUserFavorites apiCollection = null;

            if (persistState)
            {
                retVal = State.Session.Get<FavoritesVM>(queryKey);
                apiCollection = State.Session.Get<PersonaSecurityUserFavorites>(queryKey + "_APIObj");
            }

            //Capacity and Pagination
            int paginationSize = WebCommon.Utils.GetAppConfigValue<int>("PageSize", 20);
            int appConfigMaxRecords = WebCommon.Utils.GetAppConfigValue<int>("MaxRecordsReturn", 20);
            // Starting limit: the stored model's limit, else a non-zero posted limit, else the
            // setting.
            int currentMaxRecords = retVal != null ? retVal.MaxRecordsReturn : contextData.MaxRecordsReturn != 0 ? contextData.MaxRecordsReturn : appConfigMaxRecords;

            if (retVal == null || (contextData.LoadMore.HasValue && contextData.LoadMore.Value))
            {
                contextData.Favorites.Clear(); //clear old items while paginating
                retVal = new FavoritesVM();

                // Example with the MaxRecordsReturn setting 20 and PageSize 20: a first load with
                // nothing posted gives 20; LoadMore on a stored 20 gives 40; a fresh request that
                // posts 40 gives 60, since any limit other than the setting is widened.
                if (appConfigMaxRecords != currentMaxRecords || (contextData.LoadMore.HasValue && contextData.LoadMore.Value))
                    retVal.MaxRecordsReturn = currentMaxRecords + paginationSize;
                else
                    retVal.MaxRecordsReturn = currentMaxRecords;

                // The new model's guid becomes the session key for this list.
                queryKey = SessionKey + "." + retVal.ViewModelGuid;
                apiCollection = (PersonaSecurityUserFavorites)Global.GetCollection(
                    new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), NamespaceEnum.PersonaSecurityInfo, PersonaSecurityUserFavorites.ClassName);

                // The favorite type defaults to PRODUCT, written back onto the posted model so the
                // later copy carries it.
                if (string.IsNullOrEmpty(contextData.SelectedFavoriteTypeCode))
                {
                    contextData.SelectedFavoriteTypeCode = "PRODUCT";
                }

                List<CachedApplicationCode> appCodeList = CachedApplicationCode.GetCachedData(new BusinessContext(contextData.UserID,
                                                         contextData.ORGID, contextData.ORGUNITID), "ORD", "FAVORITE_TYPE");
                CachedApplicationCode favoriteType = appCodeList.Find(a => a.Code.Equals(contextData.SelectedFavoriteTypeCode, StringComparison.OrdinalIgnoreCase));

                // Capacity comes from Option1 of the type's ORD/FAVORITE_TYPE code when it parses
                // as an int; otherwise it stays as the new model built it.
                if (favoriteType != null && !string.IsNullOrEmpty(favoriteType.Option1))
                {
                    if (int.TryParse(favoriteType.Option1, out int value))
                    {
                        retVal.Capacity = value;
                    }
                }

                if (!string.IsNullOrEmpty(contextData.SubSystem))
                {
                    retVal.IsSubSystemPassed = true; // data form code case
                }

                // Only this user's favorites of the selected type are read.
                apiCollection.Filter.Add(PersonaSecurityUserFavorite.Properties.FavoriteTypeCode, contextData.SelectedFavoriteTypeCode);
                apiCollection.Filter.Add(PersonaSecurityUserFavorite.Properties.PersonaSecurityUserId, contextData.UserID);
                // One row past the limit is fetched; HasMoreRecords below compares against that
                // count.
                apiCollection.MaximumRows = retVal.MaxRecordsReturn + 1;
                apiCollection.Fill();

                if (apiCollection != null)
                {
                    // Displayed with the highest SortOrder first.
                    foreach(PersonaSecurityUserFavorite item in apiCollection.OrderByDescending(order => ((PersonaSecurityUserFavorite)order).SortOrder))
                    {
                        favVM = new FavoriteVM()
                        {
                            ProductId = item.ProductId,
                            ProductCode = item.ProductCode,
                            ParentProductCode = item.ParentProduct,
                            ProductName = item.ProductLongName,
                            SubSystem = item.Subsystem,
                            DisplayOrder = item.SortOrder,
                            FavoriteTypeCode = item.FavoriteTypeCode,
                            FavoriteTitle = item.Subsystem + " - " + item.ProductCode + " - " + item.ProductLongName
                        };

                        retVal.Favorites.Add(favVM);
                    }
                }

                retVal.ApiAttributes = new Dictionary<string, Hashtable>();
                retVal.ApiAttributes.Add(PersonaSecurityUserFavorite.Properties.ProductCode, new Hashtable(StringComparer.OrdinalIgnoreCase) { { "MaxLength", 24 } });
                //As we are using paging, lets take one record more than required.

                retVal.HasMoreRecords = apiCollection.Count == retVal.MaxRecordsReturn + 1;
                // The extra row is dropped from the end of the sorted list.
                if (retVal.HasMoreRecords == true) retVal.Favorites.RemoveAt(retVal.Favorites.Count - 1);
            }

            // Issues are cleared on every call, after the posted values are copied in.
            Utility.CopyValues(contextData, retVal, false);
            retVal.Issues.Clear();
            LookUpTypeViewModelColl productLinesClist = GetCodeListByProperty(WebCommon.Utils.LoggedInUserId, WebCommon.Utils.CurrentOrgId, WebCommon.Utils.CurrentOrgUnitId,
                                                                "ProductInfo.Products.Subsystem");
            if (productLinesClist != null && productLinesClist.Collection != null)
            {
                retVal.SubSystems = productLinesClist.Collection;
                retVal.SubSystemDesc = retVal.SubSystem;
                // SubSystemDesc defaults to the code and takes the lookup's description when the
                // code is listed.
                if (productLinesClist.Collection.Any(c => c.Code.Equals(retVal.SubSystem)))
                {
                    retVal.SubSystemDesc = productLinesClist.Collection.First(c => c.Code.Equals(retVal.SubSystem)).Desc;
                }
            }

            // The path is only replaced when one was given, with dashes turned to dots.
            if (!string.IsNullOrEmpty(vmPath)) retVal.VmPath = vmPath.Replace("-", ".");
            if (persistState)
            {
                State.Session.Set(queryKey, retVal);
                State.Session.Set(queryKey + "_APIObj", apiCollection);
            }

            return retVal;
        }

        /// <summary>
        /// Moves one favorite by changing its SortOrder by one and saves at once: true subtracts 1,
        /// false adds 1 (for example 5 becomes 4 or 6), and the shown DisplayOrder changes the same
        /// way. The favorite is matched by user, product id and type. On success the stored entries
        /// are removed; on failure they are kept when persistState is set.
        /// </summary>
        public FavoritesVM MoveFavoriteUpOrDown(string vmPath, bool persistState, FavoritesVM contextData, bool UpOrDown)
        {
            string queryKey = SessionKey + "." + contextData.ViewModelGuid;
            FavoritesVM retVal = null;
            FavoriteVM favVM = null;
            PersonaSecurityUserFavorites apiCollection = null;
            PersonaSecurityUserFavorite apiPersonaSecurityUser= null;

            if (persistState)
            {
                retVal = State.Session.Get<FavoritesVM>(queryKey);
                apiCollection = State.Session.Get<PersonaSecurityUserFavorites>(queryKey + "_APIObj");
            }
            // Without a stored list, GetFavoriteDetails builds and stores one, and its collection
            // is read back under the new guid.
            if(retVal==null)
            {
                retVal = GetFavoriteDetails(vmPath, true, contextData);
                queryKey = SessionKey + "." + retVal.ViewModelGuid;
                apiCollection = State.Session.Get<PersonaSecurityUserFavorites>(queryKey + "_APIObj");
            }
            if (apiCollection != null)
            {
                // The record is matched by user id and type without case, and by product id
                // exactly.
                apiPersonaSecurityUser = apiCollection.Find
                      (f => f.PersonaSecurityUserId.Equals(contextData.UserID, StringComparison.OrdinalIgnoreCase) 
                      && f.ProductId == contextData.SelectedProductId
                      && f.FavoriteTypeCode.Equals(contextData.SelectedFavoriteTypeCode, StringComparison.OrdinalIgnoreCase));

                // The favorite must be in the shown list; First throws otherwise.
                favVM = retVal.Favorites.First(f => f.ProductId == contextData.SelectedProductId
                                                 && f.FavoriteTypeCode.Equals(
                                                     contextData.SelectedFavoriteTypeCode, StringComparison.OrdinalIgnoreCase));

                // SortOrder and DisplayOrder move together, so the view matches what was saved.
                if(UpOrDown)
                {
                    apiPersonaSecurityUser.SortOrder = apiPersonaSecurityUser.SortOrder - 1;
                    favVM.DisplayOrder = favVM.DisplayOrder - 1;
                }
                else
                {
                    apiPersonaSecurityUser.SortOrder = apiPersonaSecurityUser.SortOrder + 1;
                    favVM.DisplayOrder = favVM.DisplayOrder + 1;
                }             
            }

            retVal.Issues.Clear();
            // Saved directly on the collection, without the question round trip.
            if (apiCollection.Save())
            {
                State.Session.Remove(queryKey);
                State.Session.Remove(queryKey + "_APIObj");
            }
            else
            {
                if (persistState)
                {
                    State.Session.Set(queryKey, retVal);
                    State.Session.Set(queryKey + "_APIObj", apiCollection);
                }
            }
            return retVal;
        }

        /// <summary>
        /// Removes one favorite, matched by user, product id and type, and saves with the question
        /// round trip. If issues remain, list, collection and answered keys stay in session;
        /// otherwise all three entries are removed.
        /// </summary>
        public FavoritesVM DeleteFavorite(string vmPath, bool persistState, FavoritesVM contextData)
        {
            string queryKey = SessionKey + "." + contextData.ViewModelGuid;
            List<string> respondedIssueKeys = null;
            FavoritesVM retVal = null;
            FavoriteVM favVM = null;
            PersonaSecurityUserFavorites apiCollection = null;
            PersonaSecurityUserFavorite apiPersonaSecurityUser = null;

            // Answered keys are only read back when state is kept between calls.
            if (persistState)
            {
                respondedIssueKeys = State.Session.Get<List<string>>(queryKey + "_respondedIssueKeys") ?? new List<string>();
                retVal = State.Session.Get<FavoritesVM>(queryKey);
                apiCollection = State.Session.Get<PersonaSecurityUserFavorites>(queryKey + "_APIObj");
            }
            if(retVal==null)
            {
                // Building the list stores it, so the collection can then be read back from
                // session under the new guid.
                retVal = GetFavoriteDetails(vmPath, true, contextData);
                queryKey = SessionKey + "." + retVal.ViewModelGuid;
                apiCollection = State.Session.Get<PersonaSecurityUserFavorites>(queryKey + "_APIObj");
                respondedIssueKeys = respondedIssueKeys ?? new List<string>();
            }
            if (apiCollection != null)
            {
                apiPersonaSecurityUser = apiCollection.Find
                       (f => f.PersonaSecurityUserId.Equals(contextData.UserID, StringComparison.OrdinalIgnoreCase)
                       && f.ProductId == contextData.SelectedProductId
                       && f.FavoriteTypeCode.Equals(contextData.SelectedFavoriteTypeCode, StringComparison.OrdinalIgnoreCase));

                favVM = retVal.Favorites.First(f => f.ProductId == contextData.SelectedProductId
                                                 && f.UserID.Equals(
                                                     contextData.UserID, StringComparison.OrdinalIgnoreCase)
                                                && f.FavoriteTypeCode.Equals(contextData.SelectedFavoriteTypeCode, StringComparison.OrdinalIgnoreCase));
            }

            // The matched record is removed from the collection before the save.
            apiCollection.Remove(apiPersonaSecurityUser);

            // Success clears the stored entries at once; the issue check below decides what is
            // kept otherwise.
            if (SaveBusinessObjectCollection(retVal, apiCollection, respondedIssueKeys))
            {
                State.Session.Remove(queryKey);
                State.Session.Remove(queryKey + "_APIObj");
                State.Session.Remove(queryKey + "_respondedIssueKeys");
            }

            // Issues left mean the user must answer; the answered keys are stored even without
            // persistState.
            if (retVal.Issues.Any())
            {
                if (persistState)
                {
                    State.Session.Set(queryKey, retVal);
                    State.Session.Set(queryKey + "_APIObj", apiCollection);
                }
                State.Session.Set(queryKey + "_respondedIssueKeys", respondedIssueKeys);
            }
            else
            {
                State.Session.Remove(queryKey);
                State.Session.Remove(queryKey + "_APIObj");
                State.Session.Remove(queryKey + "_respondedIssueKeys");
            }

            return retVal;
        }

        /// <summary>
        /// Adds a favorite for the posted type, subsystem, product and parent product through the
        /// collection's AddToFavorite, then saves unless validation issues appeared. Without a
        /// stored model it starts from an unfilled collection and a new model keyed by its own
        /// guid. When issues remain the added record is taken out again and state is kept;
        /// otherwise the stored entries are cleared.
        /// </summary>
        public FavoritesVM AddToFavorite(string vmPath, bool persistState, FavoritesVM contextData)
        {
            string queryKey = SessionKey + "." + contextData.ViewModelGuid;
            List<string> respondedIssueKeys = null;
            FavoritesVM retVal = null;
            FavoriteVM favVM = null;
            PersonaSecurityUserFavorites apiCollection = null;
            PersonaSecurityUserFavorite apiPersonaSecurityUser = null;
            string addedRecKey = string.Empty;

            if (persistState)
            {
                respondedIssueKeys = State.Session.Get<List<string>>(queryKey + "_respondedIssueKeys") ?? new List<string>();
                retVal = State.Session.Get<FavoritesVM>(queryKey);
                apiCollection = State.Session.Get<PersonaSecurityUserFavorites>(queryKey + "_APIObj");
            }

            // A stored model brings its collection with it; without one a new collection is
            // created here.
            if (retVal == null)
            {
                //If issues are generated in a AddNew by Menu action, we cant rely on session for validation issues, so fill entire collection below
                apiCollection = (PersonaSecurityUserFavorites)Global.GetCollection(
                    new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), NamespaceEnum.PersonaSecurityInfo, PersonaSecurityUserFavorites.ClassName);
                retVal = new FavoritesVM();
                queryKey = SessionKey + "." + retVal.ViewModelGuid;
            }
            Utility.CopyValues(contextData, retVal, false);

            retVal.Issues.Clear();
            if (apiCollection != null)
            {
                // AddToFavorite creates the new record inside the collection and may raise
                // validation issues on it.
                apiCollection.AddToFavorite(retVal.SelectedFavoriteTypeCode, retVal.SubSystem, retVal.ProductCode, retVal.ParentProductCode);
                //Find the new inserted record, to remove it from recordset later if any errors are generated with current selection.
                PersonaSecurityUserFavorite newPersonaSecurityUserFavorite = apiCollection.Find(a => ((BusinessObject)a).IsNewObjectFlag);
                if (newPersonaSecurityUserFavorite != null) addedRecKey = newPersonaSecurityUserFavorite.Guid;
            }

            // Issues raised by the add itself are shown without trying to save.
            if (apiCollection.ValidationIssues.Count == 0)
            {
                if (SaveBusinessObjectCollection(retVal, apiCollection, respondedIssueKeys))
                {
                    State.Session.Remove(queryKey);
                    State.Session.Remove(queryKey + "_APIObj");
                    State.Session.Remove(queryKey + "_respondedIssueKeys");
                }
            }
            else
                AddNonRespondedVIsToVM(retVal.Issues, apiCollection, respondedIssueKeys);

            // Worked out, the condition is: issues exist and at least one of SubSystem,
            // ProductCode or ParentProductCode is non-empty; with all three empty the stored state
            // is cleared instead.
            if (retVal.Issues.Any() && ((!(string.IsNullOrEmpty(retVal.SubSystem) && string.IsNullOrEmpty(retVal.ProductCode))) || !(string.IsNullOrEmpty(retVal.ParentProductCode))))
            {
                //Remove new favorite record, so UI will be same as previuse and posting on to same screen can't cause duplicate entry
                PersonaSecurityUserFavorite personaSecurityUserFav 
                    = apiCollection.Find(f => f.Guid.Equals(addedRecKey, StringComparison.InvariantCultureIgnoreCase));
                if (personaSecurityUserFav != null)
                    apiCollection.Remove(personaSecurityUserFav);

                if (persistState)
                {
                    State.Session.Set(queryKey, retVal);
                    State.Session.Set(queryKey + "_APIObj", apiCollection);
                }
                State.Session.Set(queryKey + "_respondedIssueKeys", respondedIssueKeys);
            }
            else
            {
                //Remove from cache
                State.Session.Remove(queryKey);
                State.Session.Remove(queryKey + "_APIObj");
                State.Session.Remove(queryKey + "_respondedIssueKeys");
            }
            return retVal;
        }

        /// <summary>
        /// Reloads a profile by id and calls UpdateCard only when the posted expiration date falls
        /// on another day than the stored one, passing the profile's stored values for every other
        /// card field.
        /// </summary>
        private static void SaveCustomerCreditCardProfile(CustomerCreditCardVM context,
            CustomerCreditCard customerCreditCard)
        {
            CustomerCreditCards apiCollection = (CustomerCreditCards)Global.GetCollection(new BusinessContext(context.UserID,
                                                                                                          context.ORGID, context.ORGUNITID),
                                                                                        NamespaceEnum.CustomerInfo, CustomerCreditCards.ClassName);

            apiCollection.Filter.Add(CustomerCreditCard.Properties.CustomerCreditCardProfileId, customerCreditCard.CustomerCreditCardProfileId.ToString());
            apiCollection.Fill();

            if (apiCollection.Count > 0)
            {
                // .Date ignores the time of day; a null posted date compares as DateTime.MinValue.
                if (context.ExpirationDate.GetValueOrDefault().Date != apiCollection[0].CCExpirationDate.Date)
                    apiCollection[0].UpdateCard(context.ExpirationDate.GetValueOrDefault(), apiCollection[0].Cvv2Number, apiCollection[0].CCIssuerNumber,
                                   apiCollection[0].CCStartDate, apiCollection[0].CCName,
                                   apiCollection[0].CCAddress1, apiCollection[0].CCCity, apiCollection[0].CCState,
                                   apiCollection[0].CCPostalCode, apiCollection[0].CCCountryCode);
            }
        }

        /// <summary>
        /// Returns the cached application code list for the given filters, read with the logged-in
        /// user's organization context.
        /// </summary>
        public List<LookUpTypeViewModel> GetCodeList(Dictionary<string, object> dictionary)
        {
            return GetCodeListByCachedAppCode(WebCommon.Utils.LoggedInUserId, WebCommon.Utils.CurrentOrgId,
                                  WebCommon.Utils.CurrentOrgUnitId, dictionary).Collection;
        }

        /// <summary>
        /// Splits objectId on "|" and filters the collection's primary key properties, in schema
        /// order, on those parts. Example: "A|7" on a two-part key filters the first on "A" and the
        /// second on "7". Extra parts are ignored, missing ones leave the remaining key columns
        /// unfiltered, and empty parts are kept (StringSplitOptions.None), so "A||7" filters the
        /// second key on an empty string.
        /// </summary>
        private void AddFiltersFromObjectid(BusinessObjectCollection apiCollection, string objectId)
        {
            var paths = objectId.Split(new[] { "|" }, StringSplitOptions.None);
            int index = 0;
            foreach (PropertyInfo p in apiCollection.Schema.PrimaryKey)
            {
                if (paths.Length > index)
                    apiCollection.Filter.Add(p.Name, paths[index++]);
            }
        }

        /// <summary>
        /// True as soon as one issue has Error severity; warnings alone give false, as does an
        /// empty collection.
        /// </summary>
        public bool CheckIfErrorTypeIsPresentInValidationIssues(IssuesCollection apiValidationIssues)
        {
            bool returnValue = false;

            for (int i = 0; i < apiValidationIssues.Count; i++)
            {
                IssueBase validationIssue = apiValidationIssues[i];
                if (validationIssue.Severity == IssueSeverityEnum.Error)
                {
                    returnValue = true;
                    break;
                }
            }


            return returnValue;
        }
    }
}
