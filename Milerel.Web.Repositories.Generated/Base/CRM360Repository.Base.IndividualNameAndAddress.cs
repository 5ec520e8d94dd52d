namespace Milerel.Web.Repositories.Generated.Base
{
    using Milerel.Web.Common;
    using Milerel.Web.Common.Models;
    using Milerel.Web.Controllers.Core;
    using Milerel.Web.Models;
    using Milerel.Web.Models.Core;
    using Milerel.Web.Models.Generated.CRM360;
    using Milerel.Web.Models.Generated.CRM360.Contexts;
    using Milerel.Web.Repositories.Generated.Interfaces;
    using Milerel.Web.Repositories.Shared;
    using Milerel.Web.Repositories.Shared.Interfaces;
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Web.Security;
    using System.Web;
    using System.Xml.Serialization;
    using System.Xml.XPath;

    /// <summary>
    /// Base repository for the CRM360 module.
    /// </summary>
    public partial class CRM360Repository : BaseControllerRepository, ICRM360Repository
    {
        #region "Individual Name and Address related methods"
        /// <summary>
        /// Gets view model for individual name and address view model.
        /// </summary>
        /// <param name="vmPath">View model path to be stored in the session.</param>
        /// <param name="persistState">Flag to indicate if the state needs to be persisted.</param>
        /// <param name="context">The context from the parent module to indicate if this should be the initial viewmodel creation for a new record.</param>
        /// <returns>The view model to create an individual.</returns>
        public IndividualNameAndAddressViewModel GetIndividualNameAndAddressViewModel(string vmPath, bool persistState, ModuleContext context)
        {
            IndividualNameAndAddressViewModel viewmodel = null;
            var sessionKey = string.Empty;
            Milerel.API.Generated.CustomerInfo.IndividualCustomer apiEntity = null;
            string defaultPrefix = string.Empty;
            string defaultSuffix = string.Empty;
            string defaultCredential = string.Empty;
            string defaultConstituentClass = string.Empty;

            // If the constituent ID passed in is null or empty we assume that it is create mode.
            if (string.IsNullOrEmpty(context.MasterCustomerId))
            {
                viewmodel = this.GetNewIndividualNameAndAddressViewModel(vmPath, context, out apiEntity) as IndividualNameAndAddressViewModel;
                viewmodel.VmPath = vmPath;
                // The country comes from the primary address of the signed-in user's own record.
                // "USA" is used when that record has no primary address.
                var defaultCountry = this.GetDefaultCountry(this.UserData.MasterCustomerId, this.UserData.OrgId, this.UserData.OrgUnitId);
                if (string.IsNullOrEmpty(defaultCountry))
                {
                    defaultCountry = "USA";
                }

               // The placeholder is seeded with the API entity's default address and the resolved
               // country, so the address form opens with that country chosen.
               var customerAddressDetail = apiEntity.CreateDefaultAddress();
                this.SetAddressPlaceHolder(context, viewmodel, customerAddressDetail, defaultCountry);
                // This marks the address validation control as being inside constituent creation,
                // which is set only on the create path.
                viewmodel.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.InConstituentCreatonContext = true;
                viewmodel.ConstituentClasses = this.GetConstituentClasses(vmPath, false, context, out defaultConstituentClass);
                viewmodel.ConstituentClass = defaultConstituentClass;

              
                // The new model's own guid becomes the session key for create mode.
                sessionKey = viewmodel.ViewModelGuid;
            }
            else
            {
                // This is from where the edit flow starts.
                sessionKey = context.ViewModelGuid;
                // A stored view model is reused so that edits made earlier in the same session
                // survive a reload. The code-list data sources are not taken from the stored copy
                // but are refetched.
                viewmodel = this.State.Session.Get<IndividualNameAndAddressViewModel>(sessionKey);
                if (viewmodel == null)
                {
                    // If there is no session avaialble, return a new view model from the API.
                    viewmodel = this.GetNewIndividualNameAndAddressViewModel(vmPath, context, out apiEntity) as IndividualNameAndAddressViewModel;
                    if (persistState)
                    {
                        // This early write stores the freshly built model before the shared code
                        // below runs. The final persist further down overwrites it with the
                        // completed model.
                        this.State.Session.Set<IndividualNameAndAddressViewModel>(sessionKey, viewmodel);
                    }
                }
                else
                {
                    // The stored copy is re-stamped with the incoming guid so that later saves
                    // keep the same session key.
                    viewmodel.ViewModelGuid = context.ViewModelGuid;       
                    string CodeCollection = string.Empty;

                    // Countries, address types and field structure are reloaded only when address
                    // detail already exists. Field structure depends on the current country, and
                    // "I" is passed as the customer kind for address fields.
                    if (viewmodel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM != null)
                    {                        
                        viewmodel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.CountriesDataSource = sharedRepository.GetAllActiveCountries(this.UserData.MasterCustomerId, this.UserData.OrgId, this.UserData.OrgUnitId);
                        viewmodel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AllAddressTypes = sharedRepository.GetAllAddressTypes(this.UserData.MasterCustomerId, this.UserData.OrgId, this.UserData.OrgUnitId, ref CodeCollection, context.CustomerType);
                        viewmodel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressFieldsStructureDetails = sharedRepository.GetAddressFieldDetails(this.UserData.MasterCustomerId, this.UserData.OrgId, this.UserData.OrgUnitId, viewmodel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.CurrentCountryCode, "I");
                    }
                   


                }
                // Classes are refetched on every edit load, and the default class it returns is
                // not applied, which keeps the saved class unchanged.
                viewmodel.ConstituentClasses = this.GetConstituentClasses(vmPath, false, context, out defaultConstituentClass);
                // In edit mode, address fields are enabled only when the person is linked to the
                // parent's address. A null link flag counts as false.
                viewmodel.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.EnableFields = viewmodel.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.LinkCustToParentAddrs.GetValueOrDefault();
                viewmodel.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.EnableFields = viewmodel.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.LinkCustToParentAddrs.GetValueOrDefault();
            }           
            // Both flags are forced on in create and edit modes alike, overriding whatever value
            // was restored from the session, so the address is always offered as bill-to and
            // ship-to.
            viewmodel.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.BillTo = true;
            viewmodel.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.ShipTo = true;

            // The lookups below are rebuilt for both modes on each call, so none of them rely on
            // session copies.
            this.UpdateLookUpInfo(viewmodel);
            viewmodel.Prefixes = this.GetPrefixes(vmPath, false, context, out defaultPrefix);
            viewmodel.Suffixes = this.GetSuffixes(vmPath, false, context, out defaultSuffix);
            viewmodel.GenderCodeList = this.GetCodeListByProperty(this.UserData.MasterCustomerId, this.UserData.OrgId, this.UserData.OrgUnitId, "CustomerInfo.IndividualCustomers.GenderCode").Collection;
            viewmodel.CredentialCodes = this.GetCredentials(vmPath, false, context, out defaultCredential);

            viewmodel.DefaultPrefix = defaultPrefix;
            viewmodel.DefaultSuffix = defaultSuffix;

            // This runs after the lookups are filled and before the view model is saved, so the
            // saved instance already carries its constituent paths.
            this.SetAddressPlaceHolderConstituentPaths(context, viewmodel, vmPath);
            // Need to clear the lurking API validation issues.
            var apiObj = this.State.Session.Get<Milerel.API.Generated.CustomerInfo.IndividualCustomers>(sessionKey + "_APIObj");
            if (apiObj != null)
            {
                apiObj.ValidationIssues.Clear();
                this.State.Session.Set<Milerel.API.Generated.CustomerInfo.IndividualCustomers>(sessionKey + "_APIObj", apiObj);
            }

            // In the create branch this is the only write, so a new view model that is not
            // persisted has no session entry. Later calls keyed by its ViewModelGuid will then
            // find nothing in the session.
            if (persistState)
            {
                this.State.Session.Set<IndividualNameAndAddressViewModel>(sessionKey, viewmodel);
            }
            return viewmodel;
        }


        /// <summary>
        /// Gets the customer address place holder of the individual name and address view model stored in the session.
        /// </summary>
        /// <param name="vmPath">The viewmodel path.</param>
        /// <param name="persistState">Flag to indicate if we need to persist the state.</param>
        /// <param name="context">The module context.</param>
        /// <returns>The customer address place holder, or null if none is stored.</returns>
        public Milerel.Web.Models.Shared.CustomerAddress.CustomerAddressPlaceHolderInfoVM GetCustomerAddressPlaceHolder(string vmPath, bool persistState, ModuleContext context)
        {
            IndividualNameAndAddressViewModel viewmodel = null;
            var sessionKey = string.Empty;
            if (!string.IsNullOrEmpty(context.MasterCustomerId))
            {
                // This key is built from the master and sub customer ids under ".nameAddress", not
                // from a ViewModelGuid. It returns null in create mode (empty MasterCustomerId)
                // and when nothing is stored under that key.
                sessionKey = this.SessionKey + ".nameAddress." + context.MasterCustomerId + "." + context.SubCustomerId;
                 viewmodel = this.State.Session.Get<IndividualNameAndAddressViewModel>(sessionKey);
                if(viewmodel != null)
                {
                    return viewmodel.CustomerAddressPlaceHolderInfoViewModel;
                }
            }
           return null;
        }

        /// <summary>
        /// Preserves the individual name and address view model.
        /// </summary>
        /// <param name="vmPath">Path to the viewmodel.</param>
        /// <param name="viewModel">Individual name and address viewModel to be preserved.</param>
        public void PreserveIndividualNameAndAddressViewModel(string vmPath, IndividualNameAndAddressViewModel viewModel)
        {
            // Nothing happens when the session holds no model under this guid. The instance that
            // is written back is the session one, not the incoming viewModel.
            var sessionKey = viewModel.ViewModelGuid;
            var fromSession = this.State.Session.Get<IndividualNameAndAddressViewModel>(sessionKey);
            if (fromSession != null)
            {
                viewModel.CopyValues<IndividualNameAndAddressViewModel>(fromSession);
                this.State.Session.Set(sessionKey, fromSession);
            }
        }

        /// <summary>
        /// Gets the formatted phone structure value string.
        /// </summary>
        /// <param name="vmPath">The viewmodel path.</param>
        /// <param name="context">The phone structure context.</param>
        /// <returns>The formatted phone structure string.</returns>
        public string GetFormattedPhoneStructStr(string vmPath, PhoneStructureContext context)
        {
            var formattedPhoneStr = string.Empty;

            var phoneStruct = (Milerel.API.Generated.CustomerInfo.CustomerPhoneStructures)Global.GetCollection(new Milerel.API.Core.BusinessContext(this.UserData.MasterCustomerId, this.UserData.OrgId, this.UserData.OrgUnitId), TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "CustomerPhoneStructures");
            phoneStruct.Filter.Add("COUNTRY_CODE", context.CountryCode);
            phoneStruct.Fill();
            if (phoneStruct != null && phoneStruct.Count > 0)
            {
                // The four segments are concatenated in a fixed order: country code, area code,
                // number, extension. Each segment is built from the structure rows for its own
                // field name, so a country whose rows lack one field simply contributes an empty
                // segment for it.
                formattedPhoneStr = string.Format("{0}{1}{2}{3}",
                                            this.GetPhoneFormat(phoneStruct, "PHONE_COUNTRY_CODE", string.Empty, string.Empty),
                                            this.GetPhoneFormat(phoneStruct, "PHONE_AREA_CODE", "#", "9"),
                                            this.GetPhoneFormat(phoneStruct, "PHONE_NUMBER", "#", "A"),
                                            this.GetPhoneFormat(phoneStruct, "PHONE_EXTENSION", "#", "A"));
            }
            else
            {
                // When no structure rows exist for the requested country, the "[All]" rows act as
                // the fallback format. If neither lookup yields rows, the method returns an empty
                // string rather than null.
                phoneStruct = (Milerel.API.Generated.CustomerInfo.CustomerPhoneStructures)Global.GetCollection(new Milerel.API.Core.BusinessContext(this.UserData.MasterCustomerId, this.UserData.OrgId, this.UserData.OrgUnitId), TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "CustomerPhoneStructures");
                phoneStruct.Filter.Add("COUNTRY_CODE", "[All]");
                phoneStruct.Fill();
                if (phoneStruct != null && phoneStruct.Count > 0)
                {
                    formattedPhoneStr = string.Format("{0}{1}{2}{3}",
                                                this.GetPhoneFormat(phoneStruct, "PHONE_COUNTRY_CODE", string.Empty, string.Empty),
                                                this.GetPhoneFormat(phoneStruct, "PHONE_AREA_CODE", "#", "9"),
                                                this.GetPhoneFormat(phoneStruct, "PHONE_NUMBER", "#", "A"),
                                                this.GetPhoneFormat(phoneStruct, "PHONE_EXTENSION", "#", "A"));
                }
            }
           


            return formattedPhoneStr;
        }

      


        /// <summary>
        /// Gets the default country for the constituent.
        /// </summary>
        /// <param name="vmPath">The viewmodel path.</param>
        /// <param name="persistState">A flag indicating if this should be persisted.</param>
        /// <param name="context">The module context.</param>
        /// <returns>The country code.</returns>
        public string GetDefaultCountry(string vmPath, bool persistState, ModuleContext context)
        {            
            string returnValue = "";
            // This loads the customer named in the context, matched on both master and sub
            // customer id, and reads its primary address country. It returns an empty string when
            // no customer or no primary address is found.
            var apiObj = (Milerel.API.Generated.CustomerInfo.IndividualCustomers)Global.GetCollection(new Milerel.API.Core.BusinessContext(this.UserData.MasterCustomerId, this.UserData.OrgId, this.UserData.OrgUnitId), TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "IndividualCustomers");
            apiObj.Filter.Add("MasterCustomerId", context.MasterCustomerId);
            apiObj.Filter.Add("SubCustomerId", context.SubCustomerId.ToString());
            apiObj.Fill();

            if (apiObj != null && apiObj.Count > 0)
            {
                Milerel.API.Generated.CustomerInfo.IndividualCustomer apiEntity = apiObj[0];
                if (apiEntity != null)
                {
                    if(apiEntity.PrimaryAddress != null)
                    {
                        var addressObj = apiEntity.PrimaryAddress;
                        if (addressObj != null)
                        {
                            returnValue = addressObj.Address.CountryCode;
                        }

                    }
                }
            }
            return returnValue;
        }


        /// <summary>
        /// Get constituent class vm.
        /// </summary>
        /// <param name="vmPath">View model path.</param>
        /// <param name="persistState">flag to persist.</param>
        /// <param name="contextData">context from the module.</param>
        /// <param name="defaultClass">The default class out parameter.</param>
        /// <returns>List of lookup view models.</returns>
        public List<LookUpTypeViewModel> GetConstituentClasses(string vmPath, bool persistState, ModuleContext contextData, out string defaultClass)
        {
            // Class lists are cached per vmPath, not per customer type, even though the lookup is
            // filtered by CustomerType. Two calls with the same path and different types would
            // share a cached entry when persistState is true.
            var sessionKey = this.SessionKey + "." + vmPath;
            var criteria = new Dictionary<string, object>()
            {
                { "RecordType", contextData.CustomerType}
            };
            List<LookUpTypeViewModel> lookupList = null;
            defaultClass = string.Empty;
            var codeList = default(Milerel.API.Core.ICodeItemList);
            // The session is read only when persistState is true. Every caller in this file passes
            // false, so those calls always hit the lookup.
            if (persistState)
            {
                lookupList = this.State.Session.Get<List<LookUpTypeViewModel>>(sessionKey);
            }

            if (lookupList == null)
            {
                codeList = Milerel.API.Base.Lookups.LookupManager.GetCodeList(new Milerel.API.Core.BusinessContext(this.UserData.MasterCustomerId, this.UserData.OrgId, this.UserData.OrgUnitId), Milerel.API.Core.LookupEnums.LookupType.Simple, "CustomerInfo.Customers.CustomerClassCode", criteria);
                if (codeList != null)
                {
                    var entryList = codeList.CodeList;
                    // defaultClass is set only when the lookup runs. A cache hit leaves it empty.
                    defaultClass = codeList.DefaultCode;
                    LookUpTypeViewModel lookupEntry = null;
                    lookupList = new List<LookUpTypeViewModel>();
                    foreach (Milerel.API.Core.ICodeItemEntry entry in entryList)
                    {
                        lookupEntry = new LookUpTypeViewModel();
                        lookupEntry.Code = entry.Code;
                        lookupEntry.Desc = entry.Description;
                        lookupList.Add(lookupEntry);
                    }
                }
                // This can store null when the lookup returned no code list. The next persisted
                // call then finds null and queries again.
                if (persistState)
                {
                    this.State.Session.Set<List<LookUpTypeViewModel>>(sessionKey, lookupList);
                }
             }
            return lookupList;
        }

        /// <summary>
        /// Gets the default work location.
        /// </summary>
        /// <param name="vmPath">View model path.</param>
        /// <param name="persistState">The flag to persist state.</param>
        /// <param name="context">Module context.</param>
        /// <returns>The default work location.</returns>
        public string GetDefaultWorkLocation(string vmPath, bool persistState, ModuleContext context)
        {
            // The location code list is not filtered by communication type, so the default is the
            // global default location code.
            var codeItemList = Milerel.API.Base.Lookups.LookupManager.GetCodeList(new Milerel.API.Core.BusinessContext(this.UserData.MasterCustomerId, this.UserData.OrgId, this.UserData.OrgUnitId), Milerel.API.Core.LookupEnums.LookupType.Simple, "CustomerInfo.CustomerCommunications.CommLocationCode");
            return codeItemList.DefaultCode;
        }

        /// <summary>
        /// Gets the communication location based on the communication type.
        /// </summary>
        /// <param name="vmPath">The view model path.</param>
        /// <param name="persistState">Flag to indicate if we need to persist the state.</param>
        /// <param name="contextData">The module context.</param>
        /// <param name="commType">The communication type.</param>
        /// <returns>The list of communication locations.</returns>
        public List<LookUpTypeViewModel> GetCommunicationLocations(string vmPath, bool persistState, ModuleContext contextData, string commType)
        {
            // The cache key is the communication type alone, so each type has its own cached list
            // regardless of vmPath.
            var sessionKey = this.SessionKey + "." + commType;
            List<LookUpTypeViewModel> lookupList = null;
            if (persistState)
            {
                lookupList = this.State.Session.Get<List<LookUpTypeViewModel>>(sessionKey);
            }

            if (lookupList == null)
            {
                var criteria = new Dictionary<string, object>()
                {
                    { "CommTypeCode", commType}
                };

                var codeList = Milerel.API.Base.Lookups.LookupManager.GetCodeList(new Milerel.API.Core.BusinessContext(this.UserData.MasterCustomerId, this.UserData.OrgId, this.UserData.OrgUnitId), Milerel.API.Core.LookupEnums.LookupType.Detail, "CommLocationCodeLookup", criteria);
                var entryList = codeList.CodeList;
                if (entryList != null)
                {
                    LookUpTypeViewModel lookupEntry = null;
                    lookupList = new List<LookUpTypeViewModel>();
                    foreach (Milerel.API.Core.ICodeItemEntry entry in entryList)
                    {
                        lookupEntry = new LookUpTypeViewModel();
                        lookupEntry.Code = entry.Code;
                        lookupEntry.Desc = entry.Description;
                        // ExtraInfo marks the entry that matches the list default, compared
                        // without regard to case. At most the codes equal to DefaultCode are
                        // flagged, and none when there is no default.
                        lookupEntry.ExtraInfo = string.Equals(codeList.DefaultCode, entry.Code, StringComparison.InvariantCultureIgnoreCase);
                        lookupList.Add(lookupEntry);
                    }
                }

                if (persistState)
                {
                    this.State.Session.Set<List<LookUpTypeViewModel>>(sessionKey, lookupList);
                }
            }

            return lookupList;
        }

        /// <summary>
        /// Gets the active countries.
        /// </summary>
        /// <param name="vmPath">The viewmodel path.</param>
        /// <param name="persistState">Flag to indicate if we need to persist the state.</param>
        /// <param name="context">The module context.</param>
        /// <returns>The lookup viewmodel containing active countries.</returns>
        public List<LookUpTypeViewModel> GetActiveCountries(string vmPath, bool persistState, ModuleContext context)
        {
            List<LookUpTypeViewModel> viewmodelLookup = new List<LookUpTypeViewModel>();
            // A new list is built on every call. It is never cached, and an empty list is returned
            // rather than null when no codes come back.
            var codeList = Milerel.API.Base.Lookups.LookupManager.GetCodeList(new Milerel.API.Core.BusinessContext(this.UserData.MasterCustomerId, this.UserData.OrgId, this.UserData.OrgUnitId), Milerel.API.Core.LookupEnums.LookupType.Simple, "CustomerInfo.CustomerAddresses.CountryCode");
            var entryList = codeList.CodeList;
            if (entryList != null && entryList.Count > 0)
            {
                for (int i = 0; i < entryList.Count; i++)
                {
                    viewmodelLookup.Add(
                        new LookUpTypeViewModel
                        {
                            Code = entryList[i].Code,
                            Desc = entryList[i].Description
                        }
                    );
                }
            }
            return viewmodelLookup;
        }


        /// <summary>
        /// Update the name and address view model with the parent selected and redirect to the parent search.
        /// </summary>
        /// <param name="vmPath">View model path.</param>
        /// <param name="viewModel">The view model.</param>
        /// <returns>The generic lookup viewmodel.</returns>
        public GenericLookUpViewModel PreserveIndividialConstituentAndRedirectToParentSearch(string vmPath, IndividualNameAndAddressViewModel viewModel)
        {
            // The current screen values are kept in the session before navigating away, so they
            // can be restored when the parent search returns.
            var sessionKey = viewModel.ViewModelGuid;
            var fromSession = this.State.Session.Get<IndividualNameAndAddressViewModel>(sessionKey);
            if (fromSession != null)
            {
                viewModel.CopyValues<IndividualNameAndAddressViewModel>(fromSession);
                this.State.Session.Set(sessionKey, fromSession);
            }
            // With no vmPath the lookup control is addressed at the root. Otherwise it sits under
            // the parent path taken from vmPath, with ".GenericLookUpControlView" appended.
            return GetXMLGenericLookUpViewModel(string.IsNullOrEmpty(vmPath) ? "GenericLookUpControlView" : Milerel.Web.Models.Core.Utility.GetParentVMPath(vmPath, 0) + ".GenericLookUpControlView", false, viewModel.GenericParentSearchVm);
        }

        /// <summary>
        /// Updates the viewmodel with the parent constituent search returned.
        /// </summary>
        /// <param name="vmPath">View model path.</param>
        /// <param name="viewModel">The view model.</param>
        /// <returns>The individual name and address view model.</returns>
        public IndividualNameAndAddressViewModel UpdateIndividualNameAndAddressViewModelWithParentConstituent(string vmPath, IndividualNameAndAddressViewModel viewModel)
        {
            var sessionKey = viewModel.ViewModelGuid;
            // The session model is the one that gets updated and returned. Its parent search
            // context comes from the incoming viewModel.
            var individual = this.State.Session.Get<IndividualNameAndAddressViewModel>(sessionKey);
            if (individual != null)
            {
                // Step 1: Copy the attributes from the search results to the view model.
                viewModel.CopyValues<IndividualNameAndAddressViewModel>(individual);
                // Step 2: Copy the customer type.
                viewModel.ParentSearchContext.CustomerType = viewModel.CustomerType;
                // Step 3: Update the model with the address.
                if (viewModel.ParentSearchContext.SelectedAddressId > 0)
                {
                    this.UpdateWithAddress(individual, viewModel.ParentSearchContext);
                }
                else
                {
                    this.UpdateWithParentPrimaryAddress(individual, viewModel.ParentSearchContext);
                }
                // Step 4: Update the preview fields in the same model.
                individual.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.ParentConstituentMSID = viewModel.ParentSearchContext.ParentConstituentId;
                individual.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.ParentConstituentName = viewModel.ParentSearchContext.ParentConstituentName;
                // A parent counts as selected only when a parent id is present, so an empty id
                // clears the selection even if a name is set.
                individual.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.IsParentConstituentSelected = !string.IsNullOrEmpty(viewModel.ParentSearchContext.ParentConstituentId);
                
                individual.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.LinkCustToParentAddrs = viewModel.ParentSearchContext.LinkConstituentToParentAddress;
                individual.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.CreateEmployeeEmployerRel = viewModel.ParentSearchContext.CreateEmployerEmployeeRel;
                // One link flag drives enable, disable and link state together, so they always
                // flip as a group. IsEditMode is reset so the address is shown as preview.
                individual.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.EnableFields = viewModel.ParentSearchContext.LinkConstituentToParentAddress;
                individual.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.EnableFields = viewModel.ParentSearchContext.LinkConstituentToParentAddress;
                individual.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.DisableFields = viewModel.ParentSearchContext.LinkConstituentToParentAddress; 
                individual.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.IsEditMode = false;           
               

                // Step 5: Set all await or hidden fields.
                this.SetAddressPlaceHolderConstituentPaths(viewModel, individual, vmPath);
            }
            // This is written back even when no session model was found, in which case null is
            // stored under the key and null is returned.
            this.State.Session.Set(sessionKey, individual);
            return individual;
        }

        /// <summary>
        /// Re-evaluate the individual constituent address information when parent change.
        /// </summary>
        /// <param name="vmPath">View model path.</param>
        /// <param name="viewModel">Individual name and address view model.</param>
        /// <returns>Returns a view model.</returns>
        public IndividualNameAndAddressViewModel IndividualParentAddressLinkChanged(string vmPath, IndividualNameAndAddressViewModel viewModel)
        {
            var sessionKey = viewModel.ViewModelGuid;
            var individual = this.State.Session.Get<IndividualNameAndAddressViewModel>(sessionKey);
            if (individual != null)
            {
                // Step 1: Copy the attributes from the search results to the view model.
                viewModel.CopyValues<IndividualNameAndAddressViewModel>(individual);
            }

            // This mirrors the parent-selection update but does not reload any address. Only the
            // link flags and the parent preview fields change when the link checkbox toggles.
            if (individual != null)
            {
                // Step 4: Update the preview fields in the same model.
                individual.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.ParentConstituentMSID = viewModel.ParentSearchContext.ParentConstituentId;
                individual.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.ParentConstituentName = viewModel.ParentSearchContext.ParentConstituentName;
                individual.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.IsParentConstituentSelected = !string.IsNullOrEmpty(viewModel.ParentSearchContext.ParentConstituentId);

                individual.CustomerAddressPlaceHolderInfoViewModel.ParentConstituentInfoVM.LinkCustToParentAddrs = viewModel.ParentSearchContext.LinkConstituentToParentAddress;
                individual.CustomerAddressPlaceHolderInfoViewModel.ValidateAddressInfoVM.EnableFields = viewModel.ParentSearchContext.LinkConstituentToParentAddress;
                individual.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.EnableFields = viewModel.ParentSearchContext.LinkConstituentToParentAddress;
                individual.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.DisableFields = viewModel.ParentSearchContext.LinkConstituentToParentAddress; 
                individual.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.IsEditMode = false;

                // Step 5: Set all await or hidden fields.
                this.SetAddressPlaceHolderConstituentPaths(viewModel, individual, vmPath);
            }
            // As above, a missing session model leads to null being stored and returned.
            this.State.Session.Set(sessionKey, individual);
            return individual;           
        }

        #endregion


    }
}
