/*
 * Serves the community CRM 360 screens by reading and writing customer business objects through
 * the Global collection factory and mapping them into view models. Editable screens keep both the
 * view model and its live API collection in session, under keys built from SessionKey and the view
 * model guid, so a later post can find and change the same objects. The add-household-member flow
 * calls GetConstituentAdditionViewModel first, which stores the model and an IndividualCustomers
 * collection, and then SaveSharedAddressConstituent, which merges the posted model into the stored
 * one and writes it into the API customer. Purchasing groups, credit info, credit cards and
 * attached files are found by an object ID made of pipe-joined primary key values, changed, then
 * saved. Family and associate summaries come from stored procedures whose rows are mapped by
 * column name.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Web;
using Milerel.Logging;
using Milerel.Web.Common;
using Milerel.Web.Common.Models;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Community.CRM360;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.CRM360;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.CustomerCreditCard;
using Milerel.Web.Models.Shared.FileUpload;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Repositories.Shared;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.UI.Action;
using SqlObjects = TIMSS.SqlObjects;
using ModuleContext = Milerel.Web.Models.Generated.CRM360.Contexts.ModuleContext;
using Utility = Milerel.Web.Models.Core.Utility;
using Utils = Milerel.Web.Common.Utils;

namespace Milerel.Web.Repositories.Community
{
    /// <summary>
    /// Relies on the inherited SessionKey prefix and State.Session store for each cached object,
    /// and on inherited helpers such as GetCodeListByProperty and getIndividualCustomer for lookups
    /// and head-of-household data.
    /// </summary>
    public class CRM360Repository : Generated.CRM360Repository, Interfaces.ICRM360Repository
    {
        /// <summary>
        /// Only AttachFileToCustomer writes to this logger, when saving an uploaded file throws.
        /// </summary>
        private Logger _logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// One instance per repository. It saves collections together with their validation issue
        /// answers, and LoadViewEditCreditCard copies this repository's State onto it before
        /// delegating.
        /// </summary>
        ISharedRepository sharedRepository = new SharedRepository() as ISharedRepository;
        /// <summary>
        /// Its State is filled in lazily by GetXMLGenericLookUpViewModel, and only when it has none
        /// yet.
        /// </summary>
        IChooserRepository chooserRepostiory = new ChooserRepository() as IChooserRepository;

        /// <summary>
        /// Read-only list of the customers who share the given customer's address, filtered by
        /// master and sub id. Each row becomes a ConstituentDetail whose ObjectID holds the row's
        /// primary key values, so another request can refetch the exact record. Nothing is saved.
        /// </summary>
        public ConstituentSharedAddressViewModel GetConstituentSharedAddressViewModel(String vmpath, ModuleContext contextData)
        {
            ConstituentSharedAddressViewModel returnViewModel = new ConstituentSharedAddressViewModel();
            // A read-only collection is enough because the rows are only displayed.
            var collection = (Milerel.API.Generated.CommunityInfo.ConstituentShareAddressViewList)Global.GetCollectionReadOnly(new API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
          TIMSS.Enumerations.NamespaceEnum.CommunityInfo, "ConstituentShareAddressViewList");
            // Filter values are strings, which is why the integer sub id is converted on the next
            // line.
            collection.Filter.Add("MasterCustomerId", contextData.MasterCustomerId);
            collection.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());
            collection.Fill();
            returnViewModel.ConstituentName = contextData.ConstituentName;
            returnViewModel.ConstituentList = new List<ConstituentDetail>();
            ConstituentDetail model;
            foreach (Milerel.API.Generated.CommunityInfo.ConstituentShareAddressView item in collection)
            {
                model = new ConstituentDetail();
                model.MasterCustomerId = item.ConstituentId;
                model.SubCustomerId = item.ConstituentSubCustomerId;
                model.ConstituentName = item.ConstituentName;
                model.ConstituentClass = item.Classcode;
                model.RelationshipType = item.Relationshiptype;
                model.RelationshipCode = item.Relationshipcode;
                model.Reciprocalcode = item.Reciprocalcode;
                // Example: key values "A1" and 0 give the ObjectID "A1|0"; AddFiltersFromObjectid
                // turns it back into filters.
                model.ObjectID = GetObjectIDFromPrimaryKeys(item);
                returnViewModel.ConstituentList.Add(model);
            }
            // Dashes become dots, e.g. "CRM-Shared" gives "CRM.Shared"; a null or empty path
            // leaves VmPath as the constructor set it.
            if (!string.IsNullOrEmpty(vmpath))
                returnViewModel.VmPath = vmpath.Replace("-", ".");
            return returnViewModel;
        }

        /// <summary>
        /// Builds the blank form for adding a household member. A new, unsaved IndividualCustomer
        /// is added to a fresh collection so its API defaults flow into the model, the head's
        /// lookups and defaults are layered on top, and both objects go into session for
        /// SaveSharedAddressConstituent.
        /// </summary>
        public ConstituentAdditionViewModel GetConstituentAdditionViewModel(String vmpath, ModuleContext contextData)
        {
            ConstituentAdditionViewModel returnViewModel = new ConstituentAdditionViewModel { ViewModelGuid = contextData.ViewModelGuid };
            // SaveSharedAddressConstituent rebuilds this exact key from the model's ViewModelGuid,
            // so the guid must reach the client and come back on the save post.
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            // Uses the repository's own UserID, ORGID and ORGUNITID rather than those in
            // contextData.
            var individualCustomers =
             (Milerel.API.Base.CustomerInfo.IndividualCustomers)
             Global.GetCollection(new API.Core.BusinessContext(this.UserID, this.ORGID, this.ORGUNITID),
              TIMSS.Enumerations.NamespaceEnum.CustomerInfo,
              "IndividualCustomers");

            if (individualCustomers != null)
            {
                // Add creates the new member inside the collection; UpdateViewModel then copies
                // its values into the model, with the last argument passed as true.
                var item = individualCustomers.Add();
                Milerel.Web.UI.Action.CommonHelper.UpdateViewModel(item, returnViewModel, true);
                // The form works on the household's head: the new member's own (drawn) id stays on
                // his record.
                returnViewModel.MasterCustomerId = contextData.MasterCustomerId;
                // Set after UpdateViewModel so the values copied from the new customer do not
                // replace them.
                returnViewModel.SubCustomerId = contextData.SubCustomerId;
                // Marks the three relationship fields as required so the form enforces them.
                UpdateViewModelWithAdditionalProperty(returnViewModel);
            }
            // Passing true also fills the head's last name, the head as default bill-to, "Family"
            // as relationship type and the head's first phone.
            UpdateVmConstituentAddition(returnViewModel, contextData.MasterCustomerId, contextData.SubCustomerId, contextData.UserID, contextData.ORGID, contextData.ORGUNITID, true);
            if (!string.IsNullOrEmpty(vmpath))
                returnViewModel.VmPath = vmpath.Replace("-", ".");

            // The model and the API collection are stored under the same key, the collection with
            // the _APIObj suffix; a save post needs both.
            State.Session.Set(sessionKey, returnViewModel);
            State.Session.Set(sessionKey + "_APIObj", individualCustomers);
            return returnViewModel;
        }

        /// <summary>
        /// Adds an IsRequired flag for the three relationship fields, and only when the model
        /// already has an ApiAttributes collection.
        /// </summary>
        private void UpdateViewModelWithAdditionalProperty(BaseViewModel model)
        {
            if (model.ApiAttributes != null)
            {
                // The same Hashtable instance is stored under all three keys, so a change to one
                // entry's attributes shows in the other two.
                Hashtable attributeHashtable = new Hashtable();
                attributeHashtable.Add("IsRequired", true);
                model.ApiAttributes.Add("RelationshipType", attributeHashtable);
                model.ApiAttributes.Add("RelationshipCode", attributeHashtable);
                model.ApiAttributes.Add("ReciprocalCode", attributeHashtable);
            }
        }

        /// <summary>
        /// Save post for the add-member form. The session model takes the posted values, the
        /// session customer (or a new one) takes the model's values, and when SaveCollection is
        /// true the shared repository saves it. The model is then refreshed from the API object,
        /// its chooser is rebuilt, and both are stored again. The returned object is the session
        /// model, not the posted context.
        /// </summary>
        public ConstituentAdditionViewModel SaveSharedAddressConstituent(String vmpath, ConstituentAdditionViewModel context, bool SaveCollection)
        {
            string sessionKey = SessionKey + "." + context.ViewModelGuid;
            var apiCollection = State.Session.Get<Milerel.API.Generated.CustomerInfo.IndividualCustomers>(sessionKey + "_APIObj");
            var storeObj = State.Session.Get<ConstituentAdditionViewModel>(sessionKey);
            //Copy VM value on save
            Utility.CopyValues<ConstituentAdditionViewModel>(context, storeObj, false);

            if (!string.IsNullOrEmpty(vmpath))
                context.VmPath = vmpath.Replace("-", ".");
            // Issue keys already answered in earlier rounds; an empty list is used when none are
            // stored.
            List<string> respondedKeys = State.Session.Get<List<string>>(sessionKey + "_respondedIssueKeys") ?? new List<string>();
            // When the session has no collection, a new customer and collection are built.
            // Otherwise the first customer in the stored collection is edited in place, and the
            // method's return value is ignored because it returns null in that case.
            if (apiCollection == null)
            {
                apiCollection = GetSaveSharedAddressConstituentCollection(storeObj, null);
            }
            else
                GetSaveSharedAddressConstituentCollection(storeObj, (API.Community.CustomerInfo.IndividualCustomer)apiCollection[0]);
            // When SaveCollection is false, the API customer is changed in memory but nothing is
            // written.
            if (SaveCollection)
            {
                // Success removes the stored collection and responded keys and marks the model
                // saved.
                if (sharedRepository.SaveBusinessObjectCollection(storeObj, apiCollection, respondedKeys))
                {
                    State.Session.Remove(sessionKey + "_APIObj");
                    State.Session.Remove(sessionKey + "_respondedIssueKeys");
                    storeObj.IsSaved = true;
                }
                // While issues remain, the responded keys are stored so answers given so far still
                // apply on the next save; with no issues they are cleared.
                if (storeObj.Issues.Any())
                {
                    State.Session.Set(sessionKey + "_respondedIssueKeys", respondedKeys);
                }
                else
                {
                    State.Session.Remove(sessionKey + "_respondedIssueKeys");
                }
            }

            // Passing false reloads the lookup lists without overwriting values the user entered.
            UpdateVmConstituentAddition(storeObj, context.MasterCustomerId, context.SubCustomerId, context.UserID, context.ORGID, context.ORGUNITID, false);
            // Copies the API customer's current values back into the model, so values set by the
            // API during the save show on the form.
            Milerel.Web.UI.Action.CommonHelper.UpdateViewModel(apiCollection[0], storeObj, true);
            // UpdateViewModel just wrote the new member's ids into the model; the head's ids from
            // the post replace them, as on the first load.
            storeObj.MasterCustomerId = context.MasterCustomerId;
            storeObj.SubCustomerId = context.SubCustomerId;
            UpdateViewModelWithAdditionalProperty(storeObj);
            // Rebuilds the lookup chooser from the posted context's GenericLookUpViewModel at the
            // parent of vmpath.
            UpdateChooserVMs(vmpath, storeObj, context.MasterCustomerId, context.SubCustomerId, context);
            State.Session.Set(sessionKey, storeObj);
            State.Session.Set(sessionKey + "_APIObj", apiCollection);
            return storeObj;
        }

        /// <summary>
        /// Loads the head customer and fills the form's lookup lists on every call. The block
        /// guarded by setDefaults writes starting values the user can later change, so saves pass
        /// false to keep the user's entries.
        /// </summary>
        private void UpdateVmConstituentAddition(ConstituentAdditionViewModel model, string MasterCustomerId, int SubCustomerId, string UserID, string ORGID, string ORGUNITID, bool setDefaults = false)
        {
            Dictionary<string, object> attributesFilter = null;
            // The ids passed in are the head's, so customerObj is the head of household, not the
            // new member.
            var customerObj = getIndividualCustomer(MasterCustomerId, SubCustomerId, UserID, ORGID, ORGUNITID);
            if (customerObj != null && customerObj.PrimaryAddress != null)
            {
                model.SourceCountryCode = customerObj.PrimaryAddress.Address.CountryCode;
                // When the head has no primary address, attributesFilter stays null and the class
                // code and relationship type lists get a null filter.
                attributesFilter = new Dictionary<string, object> { { "RecordType", customerObj.RecordType } };
                model.ConstituentName = customerObj.LabelName;
                if (setDefaults)
                {
                    model.LastName = customerObj.LastName;
                    model.DefaultBilltoFlag = true;
                    model.DefaultBilltoCustomerID = customerObj.MasterCustomerId;
                    model.DefaultBilltoCustomerSubID = customerObj.SubCustomerId;
                    // customerObj is already known to be non-null inside this block.
                    model.DefaultBilltoCustomerName = customerObj != null ? customerObj.LabelName : null;
                }
            }
            LookUpTypeViewModelColl customerColl = null;
            // The same variable is reused for each list; only its Collection, and once its
            // DefaultCode, is read.
            customerColl = GetCodeListByProperty(UserID, ORGID, ORGUNITID, "CustomerInfo.IndividualCustomers.NamePrefix");
            model.NamePrefixList = customerColl.Collection;

            customerColl = GetCodeListByProperty(UserID, ORGID, ORGUNITID, "CustomerInfo.IndividualCustomers.NameSuffix");
            model.NameSuffixList = customerColl.Collection;

            customerColl = GetCodeListByProperty(UserID, ORGID, ORGUNITID, "CustomerInfo.IndividualCustomers.GenderCode");
            model.GenderCodeList = customerColl.Collection;

            customerColl = GetCodeListByProperty(UserID, ORGID, ORGUNITID, "CustomerInfo.Customers.CustomerClassCode", attributesFilter);
            model.CustomerClassCodeList = customerColl.Collection;
            // ConstituentClass is set to the list's DefaultCode on each call, whether setDefaults
            // is true or false.
            model.ConstituentClass = customerColl.DefaultCode;

            customerColl = GetCodeListByProperty(UserID, ORGID, ORGUNITID, "CustomerInfo.IndividualCustomers.EthnicityCode");
            model.EthnicityCodeList = customerColl.Collection;

            customerColl = GetCodeListByProperty(UserID, ORGID, ORGUNITID, "CustomerInfo.CustomerRelationships.RelationshipType", attributesFilter);
            model.RelationshipTypeList = customerColl.Collection;

            customerColl = GetCodeListByProperty(UserID, ORGID, ORGUNITID, "CustomerInfo.CustomerRelationships.RelationshipCode");
            model.RelationshipCodeList = customerColl.Collection;

            customerColl = GetCodeListByProperty(UserID, ORGID, ORGUNITID, "CustomerInfo.CustomerRelationships.ReciprocalCode");
            model.ReciprocalCodeList = customerColl.Collection;

            // One location list per communication type; the type string selects which list is
            // returned.
            model.PhoneLocationList = GetCommunicationLocations(String.Empty, true, model, "PHONE");
            model.MobileLocationList = GetCommunicationLocations(String.Empty, true, model, "MOBILE");
            model.FaxLocationList = GetCommunicationLocations(String.Empty, true, model, "FAX");
            model.EmailLocationList = GetCommunicationLocations(String.Empty, true, model, "EMAIL");

            // This block reads customerObj.Communications without the primary-address check used
            // above, so it expects the head customer to load.
            if(setDefaults)
            {
                // "Family" is the starting relationship type for a new household member.
                model.RelationshipType = "Family" ;
                // setup phone defaults
                var phoneComm = customerObj.Communications.Expand().Cast<Milerel.API.Base.CustomerInfo.CustomerCommunication>()
                    .Where(obj => obj.CommTypeCode == "PHONE").FirstOrDefault();
                // Starts from the lookup default, then takes the head's own location and number
                // when the head has a PHONE record.
                model.PhoneLocation = GetDefaultCommLocationCode("PHONE");
                if(phoneComm != null)
                {
                    model.PhoneLocation = phoneComm.CommLocationCode;
                    model.PhoneNumber = phoneComm.FormattedPhoneAddress;
                }
                // other defaults here
                model.MobileLocation = GetDefaultCommLocationCode("MOBILE");
                model.FaxLocation = GetDefaultCommLocationCode("FAX");
                model.EmailLocation = GetDefaultCommLocationCode("EMAIL");
            }
        }

        /// <summary>
        /// Returns the default location code for one communication type and caches the whole code
        /// list in session per type; e.g. "PHONE" is cached under SessionKey + ".PHONE".
        /// </summary>
        private string GetDefaultCommLocationCode(string commType)
        {
            string cKey = SessionKey + "." + commType;
            var cItemList = State.Session.Get<API.Core.ICodeItemList>(cKey);
            // A null lookup result is not cached, so the next call queries again.
            if (cItemList == null)
            {
                var filterDict = new Dictionary<String, Object> { { "CommTypeCode", commType } };
                // The lookup is filtered by CommTypeCode and runs with the repository's own user
                // and org values.
                cItemList = API.Base.Lookups.LookupManager.GetCodeList(new API.Core.BusinessContext(this.UserID, this.ORGID, this.ORGUNITID), API.Core.LookupEnums.LookupType.Code, /*lookupName */ "CommLocationCodeLookup", filterDict);
                State.Session.Set(cKey, cItemList);
            }
            return cItemList != null ? cItemList.DefaultCode : null;
        }

        #region Common Method for SaveSharedAddressConstituent and SaveConstituent

        /// <summary>
        /// Create/Update IndividualCustomer BusinessObject
        /// </summary>
        /// <param name="context"></param>
        /// <returns></returns>
        private API.Generated.CustomerInfo.IndividualCustomers GetSaveSharedAddressConstituentCollection(ConstituentAdditionViewModel context, API.Community.CustomerInfo.IndividualCustomer objCustomer)
        {
            // Copies the add-member form onto an IndividualCustomer. When objCustomer is null, a
            // new collection and customer are created and the collection is returned; when
            // objCustomer is given, it is changed in place and null is returned, since customers
            // is set only in the first branch. Phones, the shared address, default bill-to and the
            // relationship to the head are all set here.
            API.Community.CustomerInfo.IndividualCustomer customer = null;
            Milerel.API.Base.CustomerInfo.IndividualCustomers customers = null;
            API.Community.CustomerInfo.CustomerRelationship relationship = null;
            if (objCustomer == null)
            {
                //Create new IndividualCustomers BO
                customers = (Milerel.API.Base.CustomerInfo.IndividualCustomers)Global.GetCollection(new API.Core.BusinessContext(context.UserID, context.ORGID, context.ORGUNITID),
                   TIMSS.Enumerations.NamespaceEnum.CustomerInfo,
                   "IndividualCustomers");

                //Add new individual customer
                if (customers != null)
                {
                    // The cast requires the factory's new item to be the Community
                    // IndividualCustomer type, or it throws InvalidCastException.
                    customer = (Milerel.API.Community.CustomerInfo.IndividualCustomer)customers.Add();
                }
            }
            else
                customer = objCustomer;
            if (customer != null)
            {
                DateTime birthDate;
                // An empty or unparseable date leaves birthDate at DateTime.MinValue, and that
                // value is still written to the customer.
                DateTime.TryParse(context.FormattedBirthDate, out birthDate);

                customer.NamePrefix = context.Prefix;
                customer.NameSuffix = context.Suffix;
                customer.FirstName = context.FirstName;
                customer.Nickname = context.NickName;
                customer.MiddleName = context.MiddleName;
                customer.DRATATIXMaidenName = context.MaidenName;
                customer.LastName = context.LastName;
                customer.BirthDate = birthDate;
                customer.CustomerClassCode = context.ConstituentClass;
                customer.GenderCode = context.Gender;
                customer.EthnicityCode = context.Ethnicity;
                customer.PrimaryEmailAddress = context.PrimaryEmail;
                // A null flag counts as false.
                customer.DRATATIXDefaultBillToFlag = context.DefaultBilltoFlag.GetValueOrDefault();
                if (context.DefaultBilltoFlag.GetValueOrDefault())
                {
                    customer.DRATATIXDefaultBillToMasterCustomerId = context.DefaultBilltoCustomerID;
                    customer.DRATATIXDefaultBillToSubCustomerId = context.DefaultBilltoCustomerSubID;
                    customer.DRATATIXDefaultBillToLabelName = context.DefaultBilltoCustomerName;
                }
                else
                {
                    // Turning bill-to off clears the master id and label name on both the customer
                    // and the model; the sub id is left as it was.
                    customer.DRATATIXDefaultBillToMasterCustomerId = String.Empty;
                    customer.DRATATIXDefaultBillToLabelName = String.Empty;
                    context.DefaultBilltoCustomerID = String.Empty;
                    context.DefaultBilltoCustomerName = String.Empty;
                }
                // The model's ids are the head's, so cusObj is the head of household.
                Milerel.API.Generated.CustomerInfo.IndividualCustomer cusObj = getIndividualCustomer(context.MasterCustomerId, context.SubCustomerId, context.UserID, context.ORGID, context.ORGUNITID);
                // The linked address is added only while the new member has none, so repeated
                // saves do not add it again. It also needs the head to have a primary address.
                if (customer.AddressDetails.Count == 0 && cusObj != null && cusObj.PrimaryAddress != null)
                {
                    // The address points at the head's primary address through LinkAddress instead
                    // of copying its fields.
                    var address = customer.CreateDefaultAddress();
                    address.CompanyMasterCustomer = context.MasterCustomerId;
                    address.CompanySubCustomer = context.SubCustomerId;
                    address.LinkAddress(context.MasterCustomerId, context.SubCustomerId, cusObj.RecordType,
                    cusObj.LabelName, cusObj.PrimaryAddress.AddressStatusCode, cusObj.PrimaryAddress.CustomerAddressId);
                    // The member's address is the head's primary address, under its type.
                    address.AddressTypeCode = cusObj.PrimaryAddress.AddressTypeCode;
                }

                // The flag is on but no bill-to customer was chosen, so the head becomes the
                // bill-to. The model is updated as well, so the form shows the head afterward.
                if (context.DefaultBilltoFlag.GetValueOrDefault() && string.IsNullOrEmpty(context.DefaultBilltoCustomerID))
                {
                    customer.DRATATIXDefaultBillToMasterCustomerId = context.MasterCustomerId;
                    customer.DRATATIXDefaultBillToSubCustomerId = context.SubCustomerId;
                    customer.DRATATIXDefaultBillToLabelName = cusObj != null ? cusObj.LabelName : null;
                    context.DefaultBilltoCustomerID = context.MasterCustomerId;
                    context.DefaultBilltoCustomerSubID = context.SubCustomerId;
                    context.DefaultBilltoCustomerName = cusObj != null ? cusObj.LabelName : null;
                }
                // Save Phone
                if (!string.IsNullOrEmpty(context.PhoneNumber))
                {
                    // Runs only when a number was entered. An empty number leaves any existing
                    // PHONE record untouched; UpdateCommunications removes a record only when the
                    // location is empty.
                    UpdateCommunications("PHONE", context.PhoneLocation, context.PhoneNumber, context.SourceCountryCode, customer);
                }
                // Save Mobile
                if (!string.IsNullOrEmpty(context.MobileNumber))
                {
                    UpdateCommunications("MOBILE", context.MobileLocation, context.MobileNumber, context.SourceCountryCode, customer);
                }
                // Save Fax
                if (!string.IsNullOrEmpty(context.FaxNumber))
                {
                    UpdateCommunications("FAX", context.FaxLocation, context.FaxNumber, context.SourceCountryCode, customer);
                }
                // Save Email
                if (!string.IsNullOrEmpty(context.PrimaryEmail))
                {
                    UpdateCommunications("EMAIL", context.EmailLocation, context.PrimaryEmail, context.SourceCountryCode, customer);
                }
                // A relationship is written only when all three codes are present.
                if (!string.IsNullOrEmpty(context.RelationshipType) && !string.IsNullOrEmpty(context.ReciprocalCode) && !string.IsNullOrEmpty(context.RelationshipCode))
                {
                    // The first existing relationship is reused, so repeated saves edit one row
                    // instead of adding more.
                    if (customer.Relationships.Expand().Count > 0)
                        relationship = (Milerel.API.Community.CustomerInfo.CustomerRelationship)customer.Relationships.FirstOrDefault();
                    else
                    {
                        relationship = (API.Community.CustomerInfo.CustomerRelationship)customer.Relationships.Add();
                    }
                }
                else if (customer.Relationships.Count > 0)
                {
                    // With a code missing, any existing relationships are removed.
                    customer.Relationships.RemoveAll();
                }
                else if (customer.Relationships.ValidationIssues.Count > 0)
                {
                    // With a code missing and no relationships, leftover validation issues on the
                    // relationships collection are cleared so they do not block the save.
                    customer.Relationships.ValidationIssues.RemoveAll();
                }
                // Stays null when a code is missing, so nothing is written.
                if (relationship != null)
                {
                    // The row is owned by the head (the context ids) and its related customer is
                    // the new member, which is why the form's relationship and reciprocal codes
                    // are swapped below.
                    relationship.MasterCustomerId = context.MasterCustomerId;
                    relationship.SubCustomerId = context.SubCustomerId;
                    //Reverse Relationship Code & Reciprocal Code
                    relationship.RelationshipType = context.RelationshipType;
                    relationship.RelationshipCode = context.ReciprocalCode;
                    relationship.ReciprocalCode = context.RelationshipCode;
                    // The begin date is the server's date with the time removed.
                    relationship.BeginDate = Global.App.ServerDateTime.Date;
                    relationship.RelatedMasterCustomerId = customer.MasterCustomerId;
                    relationship.RelatedSubCustomerId = customer.SubCustomerId;
                    // The new member is not saved yet, so the relationship cannot look his name up.
                    relationship.RelatedName = API.Community.CustomerInfo.CustomerCommon.HelperObject.BuildLastFirstName(customer, customer.MiddleName);
                    // A null affiliate-manager choice is stored as false.
                    relationship.DRATATIXAffiliateManagerFlag = context.DRATATIXAffiliateManager.GetValueOrDefault(false);
                }
            }
            // Null when an existing customer was passed in; the caller keeps its own collection in
            // that case.
            return customers;
        }

        /// <summary>
        /// Update Chooser VM Properties Internally
        /// </summary>
        /// <param name="vmPath">ViewModel path</param>
        /// <param name="storeObj">Chooser VM</param>
        /// <param name="masterCustomerId">MasterCustomerId</param>
        /// <param name="subCustoemerId">SubCustomerId</param>
        /// <param name="contextData">Chooser VM</param>
        /// <param name="level">Blocking Relationship Level</param>
        private void UpdateChooserVMs(string vmPath, ConstituentAdditionViewModel storeObj, string masterCustomerId, int subCustoemerId, ConstituentAdditionViewModel contextData, int level = 0)
        {
            //GenericLookUp
            storeObj.GenericLookUpViewModel = GetXMLGenericLookUpViewModel((String.IsNullOrEmpty(vmPath) ? "GenericLookUpControlView" : Utility.GetParentVMPath(vmPath, level) + ".GenericLookUpControlView"), false, contextData.GenericLookUpViewModel);
            // The lookup gets the form's guid as its caller. Example of the path passed above:
            // vmPath "A-B-C" at level 0 gives parent "A-B", then "A-B.GenericLookUpControlView",
            // and GetXMLGenericLookUpViewModel turns its dashes into dots.
            storeObj.GenericLookUpViewModel.CallerViewModelGuid = contextData.ViewModelGuid;
        }

        //Get GenericLookUpViewModel
        private GenericLookUpViewModel GetXMLGenericLookUpViewModel(string vmPath, bool persistState, GenericLookUpViewModel contextData)
        {
            // Without a chooser name there is nothing to look up, so an empty model is returned
            // and nothing is cached.
            if (contextData == null || (contextData != null && String.IsNullOrEmpty(contextData.ChooserName)))
            {
                return new GenericLookUpViewModel();
            }
            else
            {
                // The key holds both the view path and the chooser's guid, so two choosers on one
                // page do not share an entry.
                string sessionKey = SessionKey + "." + vmPath + "." + contextData.ViewModelGuid;
                GenericLookUpViewModel storeObj = null;
                // Both callers in this class pass false, so for them a fresh model is built on
                // each call.
                if (persistState)
                    storeObj = State.Session.Get<GenericLookUpViewModel>(sessionKey);
                if (storeObj == null)
                {
                    // The chooser repository shares this repository's session store; it is
                    // assigned only if it has none yet.
                    if (((IControllerRepository)chooserRepostiory).State == null)
                    {
                        ((IControllerRepository)chooserRepostiory).State = this.State;
                    }
                    // The new model keeps the posted guid and path, so values copied below line up
                    // with the posted chooser.
                    storeObj = chooserRepostiory.GetGenericLookUpViewModel(vmPath, true, true, contextData);
                    storeObj.ViewModelGuid = contextData.ViewModelGuid;
                    storeObj.VmPath = contextData.VmPath;
                }
                // Posted chooser values are laid over the fresh model; zero, MinValue and null
                // values in the post leave the fresh values.
                Utility.CopyValues<GenericLookUpViewModel>(contextData, storeObj, false);
                // Example: "A-B.GenericLookUpControlView" becomes "A.B.GenericLookUpControlView".
                storeObj.VmPath = vmPath.Replace("-", ".");
                if (persistState)
                    State.Session.Set(sessionKey, storeObj);
                return storeObj;
            }
        }

        //Update Communications
        private void UpdateCommunications(string CommType, string CommLocation, string FormattedNumber, string CountryCode, API.Community.CustomerInfo.IndividualCustomer item)
        {
            // Finds the first existing record of this type. With a location and no record, one is
            // added; with no location and a record, the record is removed; with both, the record
            // is updated; with neither, nothing changes. E.g. MOBILE with location set and no
            // MOBILE record adds one.
            var comm = item.Communications.Cast<Milerel.API.Base.CustomerInfo.CustomerCommunication>().Where(obj => obj.CommTypeCode == CommType).FirstOrDefault();
            if (!string.IsNullOrEmpty(CommLocation) && comm == null)
            {
                comm = (Milerel.API.Base.CustomerInfo.CustomerCommunication)item.Communications.Add();
            }
            else if (string.IsNullOrEmpty(CommLocation) && comm != null)
            {
                // comm is set to null so the update block below is skipped for the removed record.
                item.Communications.Remove(comm);
                comm = null;
            }
            if (comm != null)
            {
                // The country code comes from the head's primary address (SourceCountryCode), so
                // each number is stored under the head's country.
                comm.CountryCode = CountryCode;
                comm.CommTypeCode = CommType;
                comm.CommLocationCode = CommLocation;
                comm.FormattedPhoneAddress = FormattedNumber;
            }
        }

        #endregion Common Method for SaveSharedAddressConstituent and SaveConstituent

        /// <summary>
        /// Joins the schema's primary key values with "|" in schema order, e.g. values "A1" and 0
        /// give "A1|0". AddFiltersFromObjectid reads the string back in the same order.
        /// </summary>
        private string GetObjectIDFromPrimaryKeys(Milerel.API.Core.BusinessObject item)
        {
            StringBuilder sbObjectID = new StringBuilder();
            int indexNum = 0;
            foreach (Milerel.API.Core.PropertyInfo pInfo in item.Schema.PrimaryKey)
            {
                // Only the first value has no leading separator.
                if (indexNum == 0)
                    sbObjectID.Append(item.GetPropertyValue(pInfo.Name));
                else
                    sbObjectID.AppendFormat("|{0}", item.GetPropertyValue(pInfo.Name));
                indexNum++;
            }
            return sbObjectID.ToString();
        }

        /// <summary>
        /// Reverses GetObjectIDFromPrimaryKeys by adding one filter per primary key, matching the
        /// split parts to the keys in schema order.
        /// </summary>
        private void AddFiltersFromObjectid(Milerel.API.Core.BusinessObjectCollection apiCollection, string objectId)
        {
            // Example: "A1|0" on a two-key schema filters the first key by "A1" and the second by
            // "0".
            string[] primaryKeys = objectId.Split('|');
            int index = 0;
            // add primary keys as filter criteria
            foreach (Milerel.API.Core.PropertyInfo pInfo in apiCollection.Schema.PrimaryKey)
            {
                // When the ID has fewer parts than the schema has keys, the remaining keys get no
                // filter; extra parts are ignored.
                if (primaryKeys.Length > index)
                    apiCollection.Filter.Add(pInfo.Name, primaryKeys[index++]);
            }
        }

        /// <summary>
        /// GetPurchasingGroupViewModel
        /// </summary>
        /// <param name="contextData">constituent detail</param>
        /// <param name="showAll">include inactive purchasing groups</param>
        /// <returns>purchasing group list</returns>
        public PurchasingGroupViewModel GetPurchasingGroupViewModel(ModuleContext contextData, bool showAll)
        {
            // Lists the customer's purchasing group rows; each row's ObjectID identifies it for
            // the delete and family screens.
            PurchasingGroupViewModel returnViewModel = new PurchasingGroupViewModel();
            // The active column is hidden when only active rows are listed, since every listed row
            // is then active.
            returnViewModel.HideActiveMemberCol = !showAll;
            var collection = (Milerel.API.Generated.OrderInfo.OrderPurchasingGroupDetails)Global.GetCollection(new API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
           TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderPurchasingGroupDetails");
            collection.Filter.Add("MasterCustomerId", contextData.MasterCustomerId);
            collection.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());
            // Without showAll, only rows whose ActiveFlag is "Y" are loaded.
            if (!showAll)
            {
                collection.Filter.Add("ActiveFlag", "Y");
            }
            collection.Fill();
            returnViewModel.PurchasingGroups = new List<OrderPurchasingGroup>();
            OrderPurchasingGroup model;
            foreach (Milerel.API.Generated.OrderInfo.OrderPurchasingGroupDetail item in collection)
            {
                model = new OrderPurchasingGroup();
                model.MasterCustomerId = item.MasterCustomerId;
                model.SubCustomerId = item.SubCustomerId;
                model.ActiveFlag = item.ActiveFlag;
                // An unset date (MinValue) shows as empty; other dates use the current culture's
                // short date format.
                model.EffectiveBeginDateString = (item.EffectiveBeginDate != DateTime.MinValue) ? item.EffectiveBeginDate.ToShortDateString() : string.Empty;
                model.EffectiveEndDateString = (item.EffectiveEndDate != DateTime.MinValue) ? item.EffectiveEndDate.ToShortDateString() : string.Empty;
                model.LastFirstName = item.LastFirstName;
                model.PurchasingGroup = item.PurchasingGroup;
                model.ObjectID = GetObjectIDFromPrimaryKeys(item);
                returnViewModel.PurchasingGroups.Add(model);
            }
            return returnViewModel;
        }

        /// <summary>
        /// Delete purchasing group
        /// </summary>
        /// <param name="contextData"></param>
        /// <param name="objectID"></param>
        /// <returns></returns>
        public PurchasingGroupViewModel DeletePurchasingGroup(ModuleContext contextData, string objectID)
        {
            //Delete purchasing group
            var orderPurchasingGroupDetails = (Milerel.API.Generated.OrderInfo.OrderPurchasingGroupDetails)Global.GetCollection(new API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
            TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderPurchasingGroupDetails");
            // Finds the row by its object ID and deletes the first match, then returns the
            // customer's full list, inactive rows included.
            AddFiltersFromObjectid(orderPurchasingGroupDetails, objectID);
            orderPurchasingGroupDetails.Fill();
            if (orderPurchasingGroupDetails.Count > 0)
            {
                // The context takes the deleted row's customer ids, so the list returned below is
                // for that customer; with no match the context ids stay as they were.
                contextData.MasterCustomerId = orderPurchasingGroupDetails[0].MasterCustomerId;
                contextData.SubCustomerId = orderPurchasingGroupDetails[0].SubCustomerId;
                // Remove only marks the row in the collection; Save on the next line writes the
                // delete.
                orderPurchasingGroupDetails.Remove(orderPurchasingGroupDetails[0]);
                orderPurchasingGroupDetails.Save();
            }

            // Get fresh list of purchasing groups after deletion
            return GetPurchasingGroupViewModel(contextData, true);
        }

        /// <summary>
        /// Return the PurchaseGroupFamilyViewModel
        /// </summary>
        /// <param name="contextData">constituent detail</param>
        /// <param name="objectID">PK of purchasing group detail</param>
        /// <param name="activeOnly">only active family members</param>
        /// <returns>PurchaseGroupFamilyViewModel</returns>
        public PurchaseGroupFamilyViewModel GetPurchaseGroupFamilyViewModel(ModuleContext contextData, string objectID, bool activeOnly)
        {
            // Loads one purchasing group row by object ID together with the family members who
            // could join the group. If the ID matches nothing, an empty model is returned.
            PurchaseGroupFamilyViewModel returnViewModel = new PurchaseGroupFamilyViewModel();

            // Get base record
            var collection = (Milerel.API.Generated.OrderInfo.OrderPurchasingGroupDetails)Global.GetCollection(new API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
            TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderPurchasingGroupDetails");
            AddFiltersFromObjectid(collection, objectID);
            collection.Fill();

            // Only the first match is used when the object ID matches several rows.
            if (collection.Count > 0)
            {
                returnViewModel.ObjectID = objectID;
                returnViewModel.EffectiveBeginDate = collection[0].EffectiveBeginDate;
                returnViewModel.EffectiveEndDate = collection[0].EffectiveEndDate;
                // The begin date is formatted without the MinValue check used for the end date.
                returnViewModel.EffectiveBeginDateString = collection[0].EffectiveBeginDate.ToShortDateString();
                returnViewModel.EffectiveEndDateString = (collection[0].EffectiveEndDate != DateTime.MinValue) ? collection[0].EffectiveEndDate.ToShortDateString() : String.Empty;
                returnViewModel.MasterCustomerId = collection[0].MasterCustomerId;
                returnViewModel.SubCustomerId = collection[0].SubCustomerId;
                returnViewModel.PurchasingGroup = collection[0].PurchasingGroup;
                returnViewModel.PurchasingGroupDesc = collection[0].PurchasingGroupInfo.Description;
                // Get purchasing group family members
                var pgFamilyMembers = (Milerel.API.Generated.CommunityInfo.DRATATIXFamilyMembersPurchasingGroups)Global.GetCollection(new API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
              TIMSS.Enumerations.NamespaceEnum.CommunityInfo, "DRATATIXFamilyMembersPurchasingGroups");
                // Family members are filtered by the base row's customer and group, not by the ids
                // in contextData.
                pgFamilyMembers.Filter.Add("MasterCustomerId", collection[0].MasterCustomerId);
                pgFamilyMembers.Filter.Add("SubCustomerId", collection[0].SubCustomerId.ToString());
                pgFamilyMembers.Filter.Add("PurchasingGroup", collection[0].PurchasingGroup);
                if(activeOnly)
                {
                    pgFamilyMembers.Filter.Add("ActiveFlag", "Y");
                }
                pgFamilyMembers.Fill(true);
                returnViewModel.PurchasingGroupFamilyMbrs = new List<PurchaseGroupFamilyMbr>();
                PurchaseGroupFamilyMbr model;
                // Numbers the rows from 0 in fill order.
                int rownum=0;
                foreach (Milerel.API.Generated.CommunityInfo.DRATATIXFamilyMembersPurchasingGroup item in pgFamilyMembers)
                {
                    model = new PurchaseGroupFamilyMbr();
                    model.Index = rownum++;
                    // Any case of "y" counts as active. AddToPGFlag starts equal to it, so a
                    // member posted back with AddToPGFlag true and ActiveFlag false is added by
                    // PurchaseGroupAddFamiliy.
                    model.ActiveFlag = String.Equals(item.ActiveFlag, "Y", StringComparison.OrdinalIgnoreCase);
                    model.AddToPGFlag = model.ActiveFlag;
                    model.EffectiveBeginDateString = (item.EffectiveBeginDate != DateTime.MinValue) ? item.EffectiveBeginDate.ToShortDateString() : string.Empty;
                    model.RelatedMasterCustomerId = item.RelatedMasterCustomerId;
                    model.RelatedSubCustomerId = item.RelatedSubCustomerId;
                    model.RelatedName = item.RelatedName;
                    // Shows the code's description rather than the code.
                    model.ReciprocalCode = item.GetCodeDetail("ReciprocalCode").Description;
                    model.PurchasingGroup = item.PurchasingGroup;
                    model.Age = item.Age;
                    model.ObjectID = GetObjectIDFromPrimaryKeys(item);
                    returnViewModel.PurchasingGroupFamilyMbrs.Add(model);
                }
                Milerel.Web.UI.Action.CommonHelper.UpdateViewModel(collection[0], returnViewModel, true);
            }
            return returnViewModel;
        }

        /// <summary>
        /// Returns the updated PurchaseGroupFamilyMbr list
        /// </summary>
        /// <param name="contextData">PurchaseGroupFamilyViewModel</param>
        /// <returns>PurchaseGroupFamilyViewModel</returns>
        public PurchaseGroupFamilyViewModel PurchaseGroupAddFamiliy(PurchaseGroupFamilyViewModel contextData)
        {
            // Save post for the family screen. Members ticked to add who are not yet active get
            // new group rows in one save. The base row's dates are then updated from the post, and
            // the screen is rebuilt from the base row's object ID.
            API.Generated.OrderInfo.OrderPurchasingGroupDetail detail = null;
            DateTime today = Global.App.ServerDateTime.Date;
            var orderPurchasingGroupDetails = (Milerel.API.Generated.OrderInfo.OrderPurchasingGroupDetails)Global.GetCollection(new API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
           TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderPurchasingGroupDetails");
            // A null member list skips the add step but still updates the base row's dates below.
            if (orderPurchasingGroupDetails != null && contextData.PurchasingGroupFamilyMbrs != null)
            {
                foreach (var item in contextData.PurchasingGroupFamilyMbrs)
                {
                    // Example: ActiveFlag false and AddToPGFlag true add a row. Unticking an
                    // active member does not remove it here.
                    if (!item.ActiveFlag && item.AddToPGFlag)
                    {
                        detail = orderPurchasingGroupDetails.Add();
                        detail.EffectiveBeginDate = today.Date;
                        // An unset end date in the post leaves the new row's end date at its
                        // default.
                        if (contextData.EffectiveEndDate != DateTime.MinValue)
                        {
                            detail.EffectiveEndDate = contextData.EffectiveEndDate;
                        }
                        detail.MasterCustomerId = item.RelatedMasterCustomerId;
                        detail.SubCustomerId = item.RelatedSubCustomerId;
                        detail.PurchasingGroup = contextData.PurchasingGroup;
                        // SetDefaults runs after the key fields are set.
                        detail.SetDefaults();
                    }
                }
                // Save runs even when no member was added.
                orderPurchasingGroupDetails.Save();
            }
            // A new collection is used for the base row so it is not mixed with the rows added
            // above.
            var orderPurchasingGroups = (Milerel.API.Generated.OrderInfo.OrderPurchasingGroupDetails)Global.GetCollection(new API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
            TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderPurchasingGroupDetails");
            AddFiltersFromObjectid(orderPurchasingGroups, contextData.ObjectID);
            orderPurchasingGroups.Fill();
            // The dates are updated only when the object ID matches exactly one row.
            if (orderPurchasingGroups != null && orderPurchasingGroups.Count == 1)
            {
                DateTime newEndDate = DateTime.MinValue;
                // An empty or unparseable end date string leaves MinValue, which is then written
                // as the end date.
                DateTime.TryParse(contextData.EffectiveEndDateString, out newEndDate);
                detail = orderPurchasingGroups[0];
                detail.EffectiveBeginDate = contextData.EffectiveBeginDate;
                detail.EffectiveEndDate = newEndDate;
                orderPurchasingGroups.Save();
                if(orderPurchasingGroups.ValidationIssues.Count==0)
                {
                    // After a clean save, the object ID is rebuilt from the saved row in case its
                    // key values differ from the old ID.
                    contextData.ObjectID = GetObjectIDFromPrimaryKeys(detail);
                }
            }

            // Update return view model
            var localContext = new ModuleContext();
            // After a clean save, only active members are listed; when the save raised issues, all
            // members are listed.
            var returnValue = GetPurchaseGroupFamilyViewModel(localContext, contextData.ObjectID, (orderPurchasingGroups.ValidationIssues.Count==0));
            // Only the base-row save's issues are shown. Each one is converted by a new
            // SharedRepository.
            returnValue.Issues.AddRange(Enumerable.Range(0, orderPurchasingGroups.ValidationIssues.Count)
                .Select(i => orderPurchasingGroups.ValidationIssues[i])
                .Select(validationIssue => new SharedRepository().ConvertValidationIssue(validationIssue)));
            return returnValue;
        }

        public AddToPurchasingGroupListVM SavePurchasingGroup(AddToPurchasingGroupListVM contextData)
        {
            // Adds one purchasing group row for the customer starting today and returns either its
            // object ID or the group picker again with the save's issues.
            AddToPurchasingGroupListVM returnvViewModel = null;
            // Add new PG assignment
            var orderPurchasingGroupDetails = (Milerel.API.Generated.OrderInfo.OrderPurchasingGroupDetails)Global.GetCollection(new API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
           TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderPurchasingGroupDetails");
            Milerel.API.Generated.OrderInfo.OrderPurchasingGroupDetail orderPurchasingGroupDetail = orderPurchasingGroupDetails.Add();
            orderPurchasingGroupDetail.MasterCustomerId = contextData.MasterCustomerId;
            orderPurchasingGroupDetail.SubCustomerId = contextData.SubCustomerId;
            orderPurchasingGroupDetail.PurchasingGroup = contextData.SelectedPurchasingGroup;
            // Uses the web server's local date, while other methods here use the application's
            // server date.
            orderPurchasingGroupDetail.EffectiveBeginDate = DateTime.Now.Date;
            orderPurchasingGroupDetails.Save();
            // On failure, the picker is rebuilt, possibly from its session cache, and its issues
            // are replaced by this save's.
            if (orderPurchasingGroupDetails.ValidationIssues.Count > 0)
            {
                returnvViewModel = GetAddToPurchasingGroups(null, contextData);
                returnvViewModel.Issues.Clear();
                returnvViewModel.Issues.AddRange(Enumerable.Range(0, orderPurchasingGroupDetails.ValidationIssues.Count)
                .Select(i => orderPurchasingGroupDetails.ValidationIssues[i])
                .Select(validationIssue => new SharedRepository().ConvertValidationIssue(validationIssue)));
            }
            else
            {
                // On success, the returned model carries only the new row's object ID.
                returnvViewModel = new AddToPurchasingGroupListVM();
                returnvViewModel.ObjectId = GetObjectIDFromPrimaryKeys(orderPurchasingGroupDetail);
            }
            return returnvViewModel;
        }

        /// <summary>
        /// Delete Customer Credit Info
        /// </summary>
        /// <param name="contextData">ModuleContext</param>
        /// <param name="objectID">PK of CustomerCreditInfo</param>
        /// <returns>bool</returns>
        public bool DeleteCustomerCreditInfo(ModuleContext contextData, string objectID)
        {
            // Delete credit info
            var customerCreditInfoCollection = (Milerel.API.Generated.CustomerInfo.CustomerCreditInfoList)Global.GetCollection(new API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
           TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "CustomerCreditInfoList");
            // Deletes the first row matching the object ID.
            AddFiltersFromObjectid(customerCreditInfoCollection, objectID);
            customerCreditInfoCollection.Fill();
            // True means a row was found and Save was called; the result of Save is not read.
            bool returnValue = false;
            if (customerCreditInfoCollection.Count > 0)
            {
                customerCreditInfoCollection.Remove(customerCreditInfoCollection[0]);
                customerCreditInfoCollection.Save();
                returnValue = true;
            }
            return returnValue;
        }

        public SummaryFamilyViewModel GetSummaryFamilyViewModel(string vmPath, bool persistState, ModuleContext contextData)
        {
            // The key holds the view path and "master|sub", e.g. "…Family.A1|0", so each customer
            // gets its own cached list.
            string sessionKey = SessionKey + "." + vmPath + "." + contextData.MasterCustomerId + "|" + contextData.SubCustomerId;

            SummaryFamilyViewModel returnViewModel = null;

            // When persistState is true, a cached list is returned as it is, without asking the
            // database again.
            if (persistState)
                returnViewModel = State.Session.Get<SummaryFamilyViewModel>(sessionKey);

            if (returnViewModel == null)
            {
                returnViewModel = new SummaryFamilyViewModel();
                returnViewModel.VmPath = vmPath;

                List<SummaryFamilyItemViewModel> newItems = new List<SummaryFamilyItemViewModel>();

                SqlObjects.IQueryRequest req = null;
                SqlObjects.IQueryResult res = null;

                req = GetFamilyMembersStoredProcedureRequest(contextData.MasterCustomerId, contextData.SubCustomerId);
                res = Global.App.Execute(new API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), req);
                // A failed call returns the messages as issues and caches nothing, so the next
                // call tries again.
                if (!res.Success)
                {
                    //Check for validation issues
                    foreach (object message in res.ValidationMessages)
                        returnViewModel.Issues.Add(message.ToString());
                    return returnViewModel;
                }
                else
                {
                    // "Table" is the name a DataSet gives the first unnamed result table.
                    foreach (System.Data.DataRow item in res.DataSet.Tables["Table"].Rows)
                    {
                        SummaryFamilyItemViewModel subItem = new SummaryFamilyItemViewModel();

                        subItem.MasterCustomerId = item["MASTER_CUSTOMER_ID"].ToString();
                        subItem.SubCustomerId = item["SUB_CUSTOMER_ID"].ToString();

                        // A DBNull column converts to an empty string, so a missing first name
                        // gives a leading space.
                        subItem.RelatedCustomer = item["FIRST_NAME"].ToString() + " " + item["LAST_NAME"].ToString();
                        subItem.RelatedAs = item["RELATIONSHIP_CODE_DESCR"].ToString();
                        subItem.Role = item["RECIPROCAL_CODE_DESCR"].ToString();

                        newItems.Add(subItem);
                    }

                    // The list is cached only after a successful call.
                    returnViewModel.Items = newItems;

                    if (persistState)
                        State.Session.Set(sessionKey, returnViewModel);
                }
            }

            return returnViewModel;
        }

        public SummaryAssociatesViewModel GetSummaryAssociatesViewModel(string vmPath, bool persistState, ModuleContext contextData)
        {
            // Same caching and failure handling as the family summary, with its own view path in
            // the key.
            string sessionKey = SessionKey + "." + vmPath + "." + contextData.MasterCustomerId + "|" + contextData.SubCustomerId;

            SummaryAssociatesViewModel returnViewModel = null;

            if (persistState)
                returnViewModel = State.Session.Get<SummaryAssociatesViewModel>(sessionKey);

            if (returnViewModel == null)
            {
                returnViewModel = new SummaryAssociatesViewModel();
                returnViewModel.VmPath = vmPath;

                List<SummaryAssociatesItemViewModel> newItems = new List<SummaryAssociatesItemViewModel>();

                SqlObjects.IQueryRequest req = null;
                SqlObjects.IQueryResult res = null;

                req = GetAssociatedMembersStoredProcedureRequest(contextData.MasterCustomerId, contextData.SubCustomerId, contextData.ORGID, contextData.ORGUNITID);
                res = Global.App.Execute(new API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), req);
                if (!res.Success)
                {
                    //Check for validation issues
                    foreach (object message in res.ValidationMessages)
                        returnViewModel.Issues.Add(message.ToString());
                    return returnViewModel;
                }
                else
                {
                    foreach (System.Data.DataRow item in res.DataSet.Tables["Table"].Rows)
                    {
                        SummaryAssociatesItemViewModel subItem = new SummaryAssociatesItemViewModel();

                        // NAME is split on commas and used only when there are exactly two parts,
                        // e.g. "A,B" gives "A B". "A" or "A,B,C" leaves RelatedCustomer unset.
                        string[] Name = item["NAME"].ToString().Split(',');

                        // ID must be "master|sub", e.g. "A1|0"; any other shape leaves both ids
                        // unset.
                        string[] ID = item["ID"].ToString().Split('|');

                        if (ID.Count() == 2)
                        {
                            subItem.MasterCustomerId = ID[0];
                            subItem.SubCustomerId = ID[1];
                        }

                        if (Name.Count() == 2)
                            subItem.RelatedCustomer = Name[0] + " " + Name[1];

                        // Age is kept as text, as the procedure returns it.
                        subItem.Age = item["AGE"].ToString();

                        newItems.Add(subItem);
                    }

                    returnViewModel.Items = newItems;

                    if (persistState)
                        State.Session.Set(sessionKey, returnViewModel);
                }
            }

            return returnViewModel;
        }

        #region Stored Procedure
        protected virtual SqlObjects.IQueryRequest GetFamilyMembersStoredProcedureRequest(string mcid, int scid)
        {
            // Virtual so a subclass can supply another request; the parameter names must match the
            // procedure's.
            SqlObjects.IStoredProcedureRequest procRequest = new SqlObjects.StoredProcedureRequest("USR_USP_Y_MBR_GET_FAMILY_MEMBERS");

            procRequest.InvocationParameters.Add(new SqlObjects.StoredProcedureParameterItem("ip_master_customer_id", mcid));
            procRequest.InvocationParameters.Add(new SqlObjects.StoredProcedureParameterItem("ip_sub_customer_id", scid));
            // "Y" is passed for the display-all parameter on every call.
            procRequest.InvocationParameters.Add(new SqlObjects.StoredProcedureParameterItem("ip_display_all", "Y"));

            return new SqlObjects.QueryRequest(procRequest);
        }

        protected virtual SqlObjects.IQueryRequest GetAssociatedMembersStoredProcedureRequest(string mcid, int scid, string OrgID, string OrgUnitID)
        {
            // Same pattern, with the org and org unit passed to the procedure as well.
            SqlObjects.IStoredProcedureRequest procRequest = new SqlObjects.StoredProcedureRequest("USR_USP_Y_FetchOtherUnitMembers");

            procRequest.InvocationParameters.Add(new SqlObjects.StoredProcedureParameterItem("ip_master_customer_id", mcid));
            procRequest.InvocationParameters.Add(new SqlObjects.StoredProcedureParameterItem("ip_sub_customer_id", scid));
            procRequest.InvocationParameters.Add(new SqlObjects.StoredProcedureParameterItem("IP_ORG_ID", OrgID));
            procRequest.InvocationParameters.Add(new SqlObjects.StoredProcedureParameterItem("IP_ORG_UNIT_ID", OrgUnitID));

            return new SqlObjects.QueryRequest(procRequest);
        }
        #endregion Stored Procedure

        #region Other

        /// <summary>
        /// Get Routing Number List
        /// </summary>
        /// <returns>LookUpTypeViewModelColl</returns>
        public LookUpTypeViewModelColl GetRoutingNumberList()
        {
            // Builds the routing number lookup, with the bank name in Code and the routing number
            // in Desc. Only the Collection is returned; DefaultCode stays in the local object.
            LookUpTypeViewModelColl codeList = new LookUpTypeViewModelColl();

            // The check covers a new LookUpTypeViewModelColl that starts without a collection.
            if (codeList.Collection == null)
            {
                codeList.Collection = new List<LookUpTypeViewModel>();
            }
            API.Generated.CommunityInfo.DRATATIXAchRoutingNumberes DRATATIXAchRoutingNum = (API.Generated.CommunityInfo.DRATATIXAchRoutingNumberes)
            Global.GetCollection(new API.Core.BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId),
                    TIMSS.Enumerations.NamespaceEnum.CommunityInfo,
                                                                                "DRATATIXAchRoutingNumberes");

            DRATATIXAchRoutingNum.Fill();
            if (DRATATIXAchRoutingNum != null && DRATATIXAchRoutingNum.Count > 0)
            {
                codeList.DefaultCode = String.Empty;
                foreach (API.Generated.CommunityInfo.DRATATIXAchRoutingNumbers item in DRATATIXAchRoutingNum)
                {
                    // Rows are added in fill order and are not de-duplicated.
                    codeList.Collection.Add(new LookUpTypeViewModel
                    {
                        Code = item.CmtBankName,
                        Desc = item.CmtRoutingNumber
                    });
                }
            }

            // A new object is returned that shares the same list.
            LookUpTypeViewModelColl returnValue = new LookUpTypeViewModelColl();
            returnValue.Collection = codeList.Collection;
            return returnValue;
        }

        /// <summary>
        /// GetOrderDetailEFTRejectedPaymentHistoryView
        /// </summary>
        /// <param name="customerEFTInfoId">CustomerEFTInfoId</param>
        /// <returns>OrderDetailEFTRejectedPaymentHistoryDataViewModelList</returns>
        public OrderDetailEFTRejectedPaymentHistoryDataViewModelList GetOrderDetailEFTRejectedPaymentHistoryView(int customerEFTInfoId)
        {
            // Lists rejected EFT payments for one EFT info record, read-only.
            OrderDetailEFTRejectedPaymentHistoryDataViewModelList returnValue = new OrderDetailEFTRejectedPaymentHistoryDataViewModelList();
            returnValue.OrderDetailEFTRejectedPaymentList = new List<OrderDetailEFTRejectedPaymentHistoryDataViewModel>();

            var OrderDetailEftRejectedPaymentViewList = (Milerel.API.Generated.OrderInfo.OrderDetailEftRejectedPaymentViewList)
            Global.GetCollectionReadOnly(new API.Core.BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId),
                                                    TIMSS.Enumerations.NamespaceEnum.OrderInfo,
                                                                                    "OrderDetailEftRejectedPaymentViewList");

            OrderDetailEftRejectedPaymentViewList.Filter.Add("CustomerEftInfoId", customerEFTInfoId.ToString());
            OrderDetailEftRejectedPaymentViewList.Fill();
            foreach (Milerel.API.Generated.OrderInfo.OrderDetailEftRejectedPaymentView item in OrderDetailEftRejectedPaymentViewList)
            {
                returnValue.OrderDetailEFTRejectedPaymentList.Add(new OrderDetailEFTRejectedPaymentHistoryDataViewModel
                {
                    OrderNumber = String.Format("{0}-{1}", item.OrderNumber, item.OrderLineNumber),
                    DueDate = item.DueDate,
                    DueAmount = item.DueAmount,
                    RejectedPymtCollectionAttempts = item.RejectedPymtCollectionAttempts,
                    Collected = (item.Collected == "N" ? "No" : (item.Collected == "Y" ? "Yes" : item.Collected))
                });
            }
            return returnValue;
        }

        /// <summary>
        /// Delete the customer credit card
        /// </summary>
        /// <param name="contextData">ModuleContext</param>
        /// <param name="objectID">PK of customer credit card</param>
        /// <returns>bool</returns>
        public bool DeleteCustomerCreditCard(ModuleContext contextData, string objectID)
        {
            // Two steps: the detail view found by object ID gives the card's profile id and
            // receipt type, and then the CustomerCreditCards row matching customer, profile and
            // receipt type is removed. The result of Save is returned.
            bool returnValue = false;
            long profileId = 0;
            string receiptType = String.Empty;
            API.Core.BusinessContext boContext = new API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID);
            // Get ProfileId to delete from credit card collection
            var customerOrderCreditCardList = (Milerel.API.Generated.CustomerInfo.CustomerOrderCreditCardDetailViewList)
            Global.GetCollection(boContext,
                                                            TIMSS.Enumerations.NamespaceEnum.CustomerInfo,
                                                                            "CustomerOrderCreditCardDetailViewList");
            // The object ID filters the detail view, not the card collection itself.
            AddFiltersFromObjectid(customerOrderCreditCardList, objectID);
            customerOrderCreditCardList.Fill();
            if (customerOrderCreditCardList.Count > 0)
            {
                profileId = customerOrderCreditCardList[0].CustomerCreditCardProfileId;
                receiptType = customerOrderCreditCardList[0].ReceiptTypeCode;
            }
            //First Get the specific record using the filters
            var creditCardCollection = (Milerel.API.Generated.CustomerInfo.CustomerCreditCards)
            Global.GetCollection(new API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
                                                        TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "CustomerCreditCards");
            // If the view found nothing, the filters below use profile id 0 and an empty receipt
            // type.
            if (creditCardCollection != null)
            {
                creditCardCollection.Filter.Add("MasterCustomerId", contextData.MasterCustomerId);
                creditCardCollection.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());
                creditCardCollection.Filter.Add("CustomerCreditCardProfileId", profileId.ToString());
                creditCardCollection.Filter.Add("ReceiptTypeCode", receiptType);
                creditCardCollection.Fill();

                //Delete the matched record
                if (creditCardCollection.Count == 1)
                {
                    // The row is deleted only when exactly one row matches.
                    creditCardCollection.Remove(creditCardCollection[0]);
                    returnValue = creditCardCollection.Save();
                }
            }
            return returnValue;
        }

        /// <summary>
        /// Get add to purchasing groups
        /// </summary>
        /// <param name="vmPath"></param>
        /// <param name="contextData"></param>
        /// <returns></returns>
        public AddToPurchasingGroupListVM GetAddToPurchasingGroups(string vmPath, AddToPurchasingGroupListVM contextData)
        {
            // A page size of 0 becomes 20 and is written back into contextData.
            if (contextData.MaxItemsCount == 0) { contextData.MaxItemsCount = 20; }
            // The key holds the guid, the name filter and the page size with no separator between
            // the last two, e.g. guid "g", name "GRP" and 20 give SessionKey + ".g.GRP20".
            String sessionKey = SessionKey + "." + contextData.ViewModelGuid + "." + contextData.PruchasingGroupName + contextData.MaxItemsCount;
            // A cached model found under this key is returned as it is, even when a collection is
            // cached too.
            var apiCollection = State.Session.Get<API.Generated.OrderInfo.OrderPurchasingGroups>(sessionKey + "_APIObj");
            AddToPurchasingGroupListVM returnViewModel = State.Session.Get<AddToPurchasingGroupListVM>(sessionKey);
            // The model is built only when none is cached; a cached collection is reused for it.
            if (returnViewModel == null)
            {
                if (String.IsNullOrEmpty(vmPath)) vmPath = "AddToPurchasingGroup";
                returnViewModel = new AddToPurchasingGroupListVM();
                returnViewModel.VmPath = vmPath;
                returnViewModel.PurchasingGroups = new List<AddToPurchasingGroupVM>();
                returnViewModel.MaxItemsCount = contextData.MaxItemsCount;
                if (!String.IsNullOrEmpty(contextData.ViewModelGuid))
                {
                    returnViewModel.ViewModelGuid = contextData.ViewModelGuid;
                }

                if (apiCollection == null)
                {
                    apiCollection = (Milerel.API.Generated.OrderInfo.OrderPurchasingGroups)
                    Global.GetCollectionReadOnly(new API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderPurchasingGroups");
                    if (!string.IsNullOrWhiteSpace(contextData.PruchasingGroupName))
                    {
                        apiCollection.Filter.Add("PurchasingGroup", contextData.PruchasingGroupName);
                    }

                    // One extra row is fetched to tell whether more exist; e.g. a page size of 20
                    // asks for 21 rows.
                    apiCollection.MaximumRows = contextData.MaxItemsCount + 1;

                    apiCollection.Fill();
                }
                // Example: 21 rows back with a page size of 20 set HasMoreRecords, and only 20 are
                // shown.
                returnViewModel.HasMoreRecords = apiCollection.Count() > contextData.MaxItemsCount;
                for (int i = 0; i < apiCollection.Count && i < contextData.MaxItemsCount; i++)
                {
                    var item = (API.Generated.OrderInfo.OrderPurchasingGroup)apiCollection[i];
                    returnViewModel.PurchasingGroups.Add(new AddToPurchasingGroupVM
                    {
                        PurchasingGroup = item.PurchasingGroup,
                        Description = item.Description
                    });
                }
                // Both objects are cached, so the next call with the same name and size reads from
                // session.
                State.Session.Set(sessionKey + "_APIObj", apiCollection);
                State.Session.Set(sessionKey, returnViewModel);
            }
            return returnViewModel;
        }

        #endregion Other

        /// <summary>
        /// GetContactTrackingActivityViewModels
        /// </summary>
        /// <param name="vmPath">vmPath</param>
        /// <param name="persistState">persistState</param>
        /// <param name="contextData">ModuleContext</param>
        /// <returns>GetContactTrackingActivityViewModels</returns>
        public override ContactTrackingActivityMainViewModel GetContactTrackingActivityViewModels(string vmPath, bool persistState, ModuleContext contextData)
        {
            // Adds up to five recent receipts to the base model. Rows are grouped by receipt
            // number, and each receipt's product descriptions are joined with commas.
            var returnValue = base.GetContactTrackingActivityViewModels(vmPath, persistState, contextData);
            // A null result leaves Receipts as the base method set it.
            var apiResults = API.Community.CustomerInfo.CustomerCommon.HelperObject.GetCusLatestReceipts(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, contextData.MasterCustomerId, contextData.SubCustomerId);
            if (apiResults != null)
            {
                // The cap on distinct receipts is also the cap on descriptions counted by
                // iReceiptPorductNum.
                int iReceiptNum = 5;
                int iReceiptPorductNum = 0;
                List<LatestReceipts> lst = new List<LatestReceipts>();
                foreach (API.Generated.AccountingInfo.ARReceiptOrderInfoView item in apiResults)
                {
                    // Finds the receipt this row belongs to among those collected so far.
                    var rec = lst.Count > 0 ? lst.Where(o => o.ReceiptNumber == item.ReceiptNumber).FirstOrDefault() : null;
                    if (rec == null)
                    {
                        // Example: once five receipts are collected, the first row of a sixth ends
                        // the method and returns the five.
                        if (lst.Count >= iReceiptNum)
                        {
                            returnValue.Receipts = lst;
                            return returnValue;
                        }

                        var recViewModel = new LatestReceipts();
                        recViewModel.ReceiptNumber = item.ReceiptNumber;
                        recViewModel.ReceiptDate = item.ReceiptStatusDate;
                        // Example: amount 25.00 and receipt 123 give "$25.00 - <type description>
                        // - Receipt#123", with the amount as its ToString gives it.
                        recViewModel.ReceiptDetails = string.Format("${0} - {1} - Receipt#{2}", item.ReceiptActualAmount.ToString(), item.GetCodeDetail("ReceiptTypeCode").Description, item.ReceiptNumber.ToString());
                        recViewModel.ProductDetails = item.OrderLineDescription;
                        lst.Add(recViewModel);
                        // Resets at each new receipt, so with a non-blank first description up to
                        // four more are appended, five in all.
                        iReceiptPorductNum = 1;
                    }
                    else
                    {
                        // A blank first description is replaced by the next non-blank one without
                        // counting it.
                        if (iReceiptPorductNum < iReceiptNum)
                        {
                            if (string.IsNullOrWhiteSpace(rec.ProductDetails))
                            {
                                rec.ProductDetails = item.OrderLineDescription;
                            }
                            else
                            {
                                if (!string.IsNullOrWhiteSpace(item.OrderLineDescription))
                                {
                                    rec.ProductDetails += string.Format(",{0}", item.OrderLineDescription);
                                    iReceiptPorductNum += 1;
                                }
                            }
                        }
                    }
                }
                returnValue.Receipts = lst;
            }
            return returnValue;
        }

        /// <summary>
        /// Get Profile Completion Info
        /// </summary>
        /// <param name="vmPath">vmPath</param>
        /// <param name="contextData">ProfileCompletionVM</param>
        /// <returns>ProfileCompletionVM</returns>
        public ProfileCompletionVM GetCustomerProfileCompletionInfo(string vmPath, ProfileCompletionVM contextData)
        {
            // Reads the completion flags from a table-valued database function.
            var apiResult = Milerel.API.Generated.DatabaseInfo.Functions.TableValued.DRATATIXGetCustomerProfileCompletionInfo.GetData(new API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), contextData.MasterCustomerId, contextData.SubCustomerId);

            var returnValue = new ProfileCompletionVM();
            // Copies the posted ids and context onto the new model first, so only the flags and
            // percentage below are new.
            Milerel.Web.Models.Core.Utility.CopyValues<ProfileCompletionVM>(contextData, returnValue, false);
            var profile = apiResult.FirstOrDefault();
            returnValue.AddressComplete = profile.AddressExistFlag;
            returnValue.NameComplete = profile.NameExistFlag;
            returnValue.DemographicComplete = profile.DemographicExistFlag;
            returnValue.EmergencyComplete = profile.EmergencyContactExistFlag;
            returnValue.ContactComplete = profile.ContactExistFlag;
            returnValue.RelationshipComplete = profile.RelationshipExistFlag;

            // Five parts of 20 points each, with address and name scoring together: address and
            // name yes, demographic no, emergency yes, contact yes, relationship no give 60.
            returnValue.ProfileCompletionPercentage = ((returnValue.AddressComplete && returnValue.NameComplete) ? 20 : 0) + (returnValue.DemographicComplete ? 20 : 0) + (returnValue.EmergencyComplete ? 20 : 0) + (returnValue.ContactComplete ? 20 : 0) + (returnValue.RelationshipComplete ? 20 : 0);

            return returnValue;
        }

        /// <summary>
        /// Get Edit Attached Files
        /// </summary>
        /// <param name="vmPath"></param>
        /// <param name="persistState"></param>
        /// <param name="contextData"></param>
        /// <returns></returns>
        public CustomerAttachedFilesViewModel GetEditCustomerAttachedFilesViewModel(string vmPath, bool persistState, CustomerAttachedFilesViewModel contextData)
        {
            // The key has no separators: guid "g" and id 15 give SessionKey + "g15".
            // AttachFileToCustomer and UpdateRelatedDocumet rebuild the same key from their
            // document id.
            var sessionKey = SessionKey + contextData.ViewModelGuid + Convert.ToString(contextData.CustomerAttachedFilesID);
            CustomerAttachedFilesViewModel returnViewModel = null;
            Milerel.API.Generated.CustomerInfo.CustomerRelatedDocuments records = null;
            Milerel.API.Generated.CustomerInfo.CustomerRelatedDocument record = null;
            // A cached model and collection are reused; the lookup lists and dates below are still
            // refreshed.
            if (persistState)
            {
                returnViewModel = State.Session.Get<CustomerAttachedFilesViewModel>(sessionKey);
                records = State.Session.Get<API.Generated.CustomerInfo.CustomerRelatedDocuments>(sessionKey + "_APIOBJ");
            }
            // On a cache miss, the document is loaded by id, or a new record is added when it is
            // new or not found.
            if (returnViewModel == null)
            {
                returnViewModel = new CustomerAttachedFilesViewModel();
                returnViewModel.ViewModelGuid = contextData.ViewModelGuid;
                returnViewModel.IsEditMode = contextData.IsEditMode;
                record = null;
                records = (Milerel.API.Generated.CustomerInfo.CustomerRelatedDocuments)
                    Global.GetCollection(new API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
                    TIMSS.Enumerations.NamespaceEnum.CustomerInfo,
                    "CustomerRelatedDocuments");
                if (records != null)
                {
                    // With an id of 0 the collection is never filled, so it is empty and the add
                    // branch below runs.
                    if (contextData.CustomerAttachedFilesID > 0)
                    {
                        records.Filter.Add("CustomerRelatedDocumentId", contextData.CustomerAttachedFilesID.ToString());
                        records.Fill();
                    }
                    // An existing document fills the model and looks up the customer's display
                    // name.
                    if (records.Count > 0)
                    {
                        record = records[0];
                        Milerel.Web.UI.Action.CommonHelper.UpdateViewModel(record, returnViewModel, true);
                        // The name comes from the customer ids just copied from the document
                        // record.
                        returnViewModel.CurrentCustomerName = getIndividualCustomer(returnViewModel.MasterCustomerId, returnViewModel.SubCustomerId, returnViewModel.UserID, returnViewModel.ORGID, returnViewModel.ORGUNITID).LabelName;
                        // Populate attachment object for second request
                        if(returnViewModel.Attachment == null ||
                            (returnViewModel.Attachment != null && String.IsNullOrEmpty(returnViewModel.Attachment.FileName)) ||
                            !returnViewModel.Attachment.FileName.Equals(record.RelatedDocumentDescription))
                        {
                            returnViewModel.Attachment = new Milerel.Web.Models.Shared.FileUpload.FileDetailViewModel
                            {
                                FileName = record.RelatedDocumentDescription,
                            };
                        }
                    }
                    else
                    {
                        // The new record is created for the customer in the context.
                        record = records.Add();
                        record.MasterCustomerId = contextData.MasterCustomerId;
                        record.SubCustomerId = contextData.SubCustomerId;
                        Milerel.Web.UI.Action.CommonHelper.UpdateViewModel(record, returnViewModel, true);
                        // The key is rebuilt with the new record's id, so the session entries
                        // below are stored under that id.
                        sessionKey = SessionKey + contextData.ViewModelGuid + Convert.ToString(record.CustomerRelatedDocumentId);
                    }
                }
            }
            // Document codes come from the CUS subsystem's CUSTOMER_DOCS type; subcodes are also
            // filtered by the selected code.
            Dictionary<string, object> attributesFilter = new Dictionary<string, object> { { "Subsystem", "CUS" }, { "Type", "CUSTOMER_DOCS" } };
            // Both lists are rebuilt on each call, including when the model came from the cache.
            returnViewModel.DocumentCodeList = new List<LookUpTypeViewModel>();
            returnViewModel.DocumentSubcodeList = new List<LookUpTypeViewModel>();
            // Update Document Code List
            API.Core.ICodeItemList codeItems = API.Base.Lookups.LookupManager.GetCodeList(new API.Core.BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId,
                                                                        Utils.CurrentOrgUnitId), API.Core.LookupEnums.LookupType.Code, "AppCodeLookup", attributesFilter);
            if (codeItems != null && codeItems.CodeList.Count > 0)
            {
                foreach (API.Core.ICodeItemEntry item in codeItems.CodeList)
                {
                    returnViewModel.DocumentCodeList.Add(new LookUpTypeViewModel
                    {
                        Code = item.Code,
                        Desc = item.Description
                    });
                }
            }
            // Update Document Subcode List
            if (!String.IsNullOrEmpty(returnViewModel.DocumentCode))
            {
                attributesFilter = new Dictionary<string, object> { { "Subsystem", "CUS" }, { "Type", "CUSTOMER_DOCS" }, { "Code", returnViewModel.DocumentCode } };
                codeItems = API.Base.Lookups.LookupManager.GetCodeList(new API.Core.BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId), API.Core.LookupEnums.LookupType.Code, "AppSubcodeLookup", attributesFilter);
                if (codeItems != null && codeItems.CodeList.Count > 0)
                {
                    foreach (API.Core.ICodeItemEntry item in codeItems.CodeList)
                    {
                        returnViewModel.DocumentSubcodeList.Add(new LookUpTypeViewModel
                        {
                            Code = item.Code,
                            Desc = item.Description
                        });
                    }
                }
            }
            // IsEditMode is kept in bTemp and written back after the steps below.
            bool bTemp = returnViewModel.IsEditMode;
            // Clear Issues
            returnViewModel.Issues.Clear();
            // The characters not allowed in upload file names come from configuration, with a
            // built-in default.
            returnViewModel.InvalidCharsInUploadFileName = Utils.GetAppConfigValue<String>("InvalidCharsInUploadFileName", "<>*%&:\\\\?");
            // An unset document date becomes today's server date.
            if (returnViewModel.DocumentDate == DateTime.MinValue)
            {
                returnViewModel.DocumentDate = Global.App.ServerDateTime.Date;
            }
            returnViewModel.DocumentDateString = returnViewModel.DocumentDate.ToShortDateString();
            returnViewModel.IsEditMode = bTemp;
            // vmPath must not be null here.
            returnViewModel.VmPath = vmPath.Replace("-", ".");
            // The collection is stored with the _APIOBJ suffix next to the model, as
            // AttachFileToCustomer expects.
            if (persistState)
            {
                State.Session.Set(sessionKey, returnViewModel);
                State.Session.Set(sessionKey + "_APIOBJ", records);
            }
            return returnViewModel;
        }

        /// <summary>
        /// Download Related File
        /// </summary>
        /// <param name="fileCode"></param>
        /// <returns></returns>
        public byte[] DownloadRelatedFile(string fileCode, string mcidScid, string fileName)
        {
            // Only the exact, case-sensitive code "Committee Minutes" uses the committee resource
            // type; every other code reads customer related documents.
            if (fileCode.Equals("Committee Minutes"))
            {
                return Milerel.ThirdPartyInterfaces.FileOperation.DownLoadFile(TIMSS.Server.BusinessMessages.FileUploadDownload.UploadResourceType.COMMITTEE_MINUTES_GC, fileName, mcidScid);
            }
            return Milerel.ThirdPartyInterfaces.FileOperation.DownLoadFile(TIMSS.Server.BusinessMessages.FileUploadDownload.UploadResourceType.CUSTOMER_RELATED_DOCUMENTS_GC, fileName, mcidScid);
        }

        /// <summary>
        /// Attach File To Customer
        /// </summary>
        /// <param name="vmPath"></param>
        /// <param name="persistState"></param>
        /// <param name="contextData"></param>
        /// <returns></returns>
        public FileAttachViewModel AttachFileToCustomer(string vmPath, bool persistState, FileUploadViewModel contextData)
        {
            // Saves the first uploaded file under the upload folder and points the matching
            // document record at it. The record comes from session or is loaded by customer and
            // document id. On success the session entries that
            // GetEditCustomerAttachedFilesViewModel created are updated.
            FileAttachViewModel returnViewModel = new FileAttachViewModel();
            // Same key shape as GetEditCustomerAttachedFilesViewModel, built here from DocumentID.
            var sessionKey = SessionKey + contextData.ViewModelGuid + Convert.ToString(contextData.DocumentID);
            Milerel.API.Generated.CustomerInfo.CustomerRelatedDocuments records = null;
            Milerel.API.Generated.CustomerInfo.CustomerRelatedDocument record = null;
            CustomerAttachedFilesViewModel customerAttachedFilesViewmodel = null;
            // The upload root comes from configuration, with a built-in default folder.
            string sourceFolder = Utils.GetAppConfigValue<String>("UploadFileFolder", @"C:\Projects\Milerel.Web\Current\Web\Milerel.Web\Milerel.Web.App\App_Data");
            if (persistState)
            {
                records = State.Session.Get<API.Generated.CustomerInfo.CustomerRelatedDocuments>(sessionKey + "_APIOBJ");
                customerAttachedFilesViewmodel = State.Session.Get<CustomerAttachedFilesViewModel>(sessionKey);
            }
            // With no cached collection, the record is loaded from the database; with one, it is
            // found in memory by document id.
            if (records == null)
            {
                records = (Milerel.API.Generated.CustomerInfo.CustomerRelatedDocuments)
                                            Global.GetCollection(new API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
                                        TIMSS.Enumerations.NamespaceEnum.CustomerInfo,
                                        "CustomerRelatedDocuments");
                if (records != null)
                {
                    records.Filter.Add("MasterCustomerId", contextData.MasterCustomerId);
                    records.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());
                    records.Filter.Add("CustomerRelatedDocumentId", contextData.DocumentID.ToString());
                    records.Fill();
                    if (records.Count > 0)
                    {
                        record = records[0];
                    }
                }
            }
            else
            {
                // With no match, record stays null, nothing is saved, and the model is returned
                // with its defaults.
                record = records.Where(p => ((Milerel.API.Generated.CustomerInfo.CustomerRelatedDocument)p).CustomerRelatedDocumentId == contextData.DocumentID).FirstOrDefault() as Milerel.API.Generated.CustomerInfo.CustomerRelatedDocument;
            }
            if (record != null)
            {
                // Only the first selected file is used.
                var file = contextData.SelectedFiles.FirstOrDefault();
                try
                {
                    // Keeps only the file name from the client's path, e.g. "dir\report.pdf" gives
                    // "report.pdf".
                    var fileName = System.IO.Path.GetFileName(file.FileName);
                    // Layout is upload root, then user id, then "master-sub", e.g. "A1-0".
                    var fileDir = System.IO.Path.Combine(sourceFolder, contextData.UserID, record.MasterCustomerId + "-" + record.SubCustomerId.ToString());
                    // The combined path is checked before any folder is created, so a user id or
                    // customer id that resolves outside the root is refused.
                    if (!IsInsideFolder(sourceFolder, fileDir))
                    {
                        throw new InvalidOperationException("The upload location is outside the upload folder.");
                    }
                    // CreateDirectory also creates any missing parent folders.
                    if (!System.IO.Directory.Exists(fileDir))
                    {
                        System.IO.Directory.CreateDirectory(fileDir);
                    }
                    var path = System.IO.Path.Combine(fileDir, fileName);
                    file.SaveAs(path);
                    // The document date, path, name and year all come from this upload.
                    record.RelatedDocumentDate = Global.App.ServerDateTime.Date;
                    record.RelatedDocumentPath = path;
                    record.RelatedDocumentDescription = fileName;
                    record.RelatedDocumentYear = record.RelatedDocumentDate.Year;
                    record.IsFileUploadRequired = true;
                    // The cached form model is updated so it shows the new file name when it is
                    // rendered again.
                    if (customerAttachedFilesViewmodel != null)
                    {
                        customerAttachedFilesViewmodel.Attachment = new Milerel.Web.Models.Shared.FileUpload.FileDetailViewModel
                        {
                            FileName = fileName,
                            FileSize = 100
                        };
                    }
                    returnViewModel.DocumentDate = record.RelatedDocumentDate;
                    returnViewModel.DocumentName = record.RelatedDocumentDescription;
                    returnViewModel.ResultType = FileAttachmentResultType.Success;
                    returnViewModel.ResultMessage = "File uploaded successfully !";
                    if (customerAttachedFilesViewmodel != null)
                        customerAttachedFilesViewmodel.DocumentDescription = record.RelatedDocumentDescription;
                }
                catch (Exception ex)
                {
                    // Failures are logged and reported in the result; the exception is not
                    // rethrown.
                    _logger.Error(ex.Message, ex);
                    returnViewModel.ResultType = FileAttachmentResultType.Failure;
                    returnViewModel.ResultMessage = "Unable to upload file - '" + file + "' with exception :- " + ex.Message;
                }
            }
            // Session entries are written only after a successful upload.
            if (persistState && returnViewModel.ResultType == FileAttachmentResultType.Success)
            {
                State.Session.Set(sessionKey + "_APIOBJ", records);
                State.Session.Set(sessionKey, customerAttachedFilesViewmodel);
            }
            return returnViewModel;
        }

        /// <summary>
        /// Tells whether path resolves to a location under baseFolder. Both are made absolute
        /// first, so ".." segments cannot step out, and the comparison ignores case.
        /// </summary>
        private static bool IsInsideFolder(string baseFolder, string path)
        {
            // An empty base folder means the current directory.
            var fullBase = System.IO.Path.GetFullPath(String.IsNullOrEmpty(baseFolder) ? "." : baseFolder);
            // The trailing separator stops a sibling folder such as "uploads2" from matching the
            // base "uploads".
            if (!fullBase.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()))
                fullBase += System.IO.Path.DirectorySeparatorChar;
            var fullPath = System.IO.Path.GetFullPath(path);
            return fullPath.StartsWith(fullBase, StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// Update Related Documet
        /// </summary>
        /// <param name="vmPath"></param>
        /// <param name="contextData"></param>
        /// <returns></returns>
        public CustomerAttachedFilesViewModel UpdateRelatedDocumet(string vmPath, CustomerAttachedFilesViewModel contextData)
        {
            // Save post for an attached document. It relies on the model and collection that the
            // earlier calls cached under the same key, copies the posted codes, date and comments
            // onto the cached record, and saves. It returns null on success and the cached model
            // with its lists refreshed on failure.
            var sessionKey = SessionKey + contextData.ViewModelGuid + Convert.ToString(contextData.CustomerAttachedFilesID);
            Milerel.API.Generated.CustomerInfo.CustomerRelatedDocuments records = null;
            Milerel.API.Generated.CustomerInfo.CustomerRelatedDocument record = null;
            CustomerAttachedFilesViewModel customerAttachedFilesViewmodel = null;
            List<string> respondedKeys = State.Session.Get<List<string>>(sessionKey + "_respondedIssueKeys") ?? new List<string>();
            records = State.Session.Get<API.Generated.CustomerInfo.CustomerRelatedDocuments>(sessionKey + "_APIOBJ");
            customerAttachedFilesViewmodel = State.Session.Get<CustomerAttachedFilesViewModel>(sessionKey);
            // The record is found by the posted document id among the cached rows.
            record = records.Where(p => ((Milerel.API.Generated.CustomerInfo.CustomerRelatedDocument)p).CustomerRelatedDocumentId == contextData.CustomerAttachedFilesID).FirstOrDefault() as Milerel.API.Generated.CustomerInfo.CustomerRelatedDocument;
            record.RelatedDocumentCode = contextData.DocumentCode;
            record.RelatedDocumentSubcode = contextData.DocumentSubcode;
            record.RelatedDocumentDate = contextData.DocumentDate;
            record.RelatedDocumentComments = contextData.DocumentComments;
            // The year is updated only when a date was posted; otherwise it keeps its earlier
            // value.
            if (contextData.DocumentDate != DateTime.MinValue)
            {
                record.RelatedDocumentYear = contextData.DocumentDate.Year;
            }
            // Old issues are cleared so only this save's issues are shown.
            customerAttachedFilesViewmodel.Issues.Clear();
            // Previously answered issue keys are passed along with the save.
            if (sharedRepository.SaveBusinessObjectCollection(customerAttachedFilesViewmodel, records, respondedKeys))
            {
                // A null result tells the caller the save worked.
                customerAttachedFilesViewmodel = null;
            }
            else
            {
                // The code list is reloaded by property name before the form is shown again.
                var typeList = GetCodeListByProperty(contextData.UserID, contextData.ORGID, contextData.ORGUNITID, "CustomerInfo.CustomerRelatedDocuments.RelatedDocumentCode");
                customerAttachedFilesViewmodel.DocumentCodeList = typeList.Collection;
                // Get a fresh list of DocumentCode List as we lost the it after save
                if (!String.IsNullOrEmpty(customerAttachedFilesViewmodel.DocumentCode))
                {
                    Dictionary<string, object> attributesFilter = new Dictionary<string, object> { { "Subsystem", "CUS" }, { "Type", "CUSTOMER_DOCS" }, { "Code", customerAttachedFilesViewmodel.DocumentCode } };
                    var codeItems = API.Base.Lookups.LookupManager.GetCodeList(new API.Core.BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId), API.Core.LookupEnums.LookupType.Code, "AppSubcodeLookup", attributesFilter);
                    if (codeItems != null && codeItems.CodeList.Count > 0)
                    {
                        foreach (API.Core.ICodeItemEntry item in codeItems.CodeList)
                        {
                            customerAttachedFilesViewmodel.DocumentCodeList.Add(new LookUpTypeViewModel
                            {
                                Code = item.Code,
                                Desc = item.Description
                            });
                        }
                    }
                }
                // The date string is refreshed only for a set date.
                if (customerAttachedFilesViewmodel.DocumentDate != DateTime.MinValue) customerAttachedFilesViewmodel.DocumentDateString = customerAttachedFilesViewmodel.DocumentDate.ToShortDateString();
            }

            return customerAttachedFilesViewmodel;
        }

        /// <summary>
        /// Clears the customer's default bill-to: flag off, name and master id null, sub id 0. If
        /// no customer matches, nothing is saved.
        /// </summary>
        public virtual void RemoveDefaultBillTo(ModuleContext contextData)
        {
            //Get the PrimaryAddress
            API.Base.CustomerInfo.IndividualCustomers customers = (API.Base.CustomerInfo.IndividualCustomers)Global.GetCollection(new API.Core.BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID),
                                         TIMSS.Enumerations.NamespaceEnum.CustomerInfo,
                                          "IndividualCustomers");

            if (customers != null)
            {
                customers.Filter.Add("MasterCustomerId", contextData.MasterCustomerId);
                customers.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());
                customers.Fill();
                // Only the first matching customer is changed.
                if (customers.Count > 0)
                {
                    var customer = customers[0];
                    customer.DRATATIXDefaultBillToFlag = false;
                    customer.DRATATIXDefaultBillToLabelName = null;
                    customer.DRATATIXDefaultBillToMasterCustomerId = null;
                    customer.DRATATIXDefaultBillToSubCustomerId = 0;
                    customers.Save();
                }
            }
        }

        /// <summary>
        /// Sets the chosen bill-to customer as the default. A blank BillToMasterCustomerId changes
        /// nothing, and the flag is never turned off here.
        /// </summary>
        public void UpdateDefaultBillTo(ChooseDefaultBillToViewModel viewModel)
        {
            API.Base.CustomerInfo.IndividualCustomers customers = (API.Base.CustomerInfo.IndividualCustomers)Global.GetCollection(new API.Core.BusinessContext(viewModel.UserID, viewModel.ORGID, viewModel.ORGUNITID),
                                         TIMSS.Enumerations.NamespaceEnum.CustomerInfo,
                                          "IndividualCustomers");

            if (customers != null)
            {
                customers.Filter.Add("MasterCustomerId", viewModel.MasterCustomerId);
                customers.Filter.Add("SubCustomerId", viewModel.SubCustomerId.ToString());
                customers.Fill();
                if (customers.Count > 0)
                {
                    var customer = customers[0];
                    // All four bill-to fields are set together, so they stay consistent.
                    if (!string.IsNullOrWhiteSpace(viewModel.BillToMasterCustomerId))
                    {
                        customer.DRATATIXDefaultBillToFlag = true;
                        customer.DRATATIXDefaultBillToLabelName = viewModel.BillToLabelName;
                        customer.DRATATIXDefaultBillToMasterCustomerId = viewModel.BillToMasterCustomerId;
                        customer.DRATATIXDefaultBillToSubCustomerId = viewModel.BillToSubCustomerId;
                    }
                    // Save runs even when nothing was changed.
                    customers.Save();
                }
            }
        }

        /// <summary>
        /// Unlike the private overload, the chooser path hangs directly off vmPath, e.g. "A-B"
        /// gives "A-B.GenericLookUpControlView", later "A.B.GenericLookUpControlView".
        /// </summary>
        public void UpdateChooserVMs(string vmPath, BillToChooserViewModel viewModel)
        {
            //GenericLookUp
            viewModel.GenericLookUpViewModel = GetXMLGenericLookUpViewModel((String.IsNullOrEmpty(vmPath) ? "GenericLookUpControlView" : vmPath + ".GenericLookUpControlView"), false, viewModel.GenericLookUpViewModel);
            // Links the chooser back to the bill-to form that opened it.
            viewModel.GenericLookUpViewModel.CallerViewModelGuid = viewModel.ViewModelGuid;
        }

        /// <summary>
        /// The shared repository needs this repository's session store before it builds the card
        /// model, so State is copied first.
        /// </summary>
        public CustomerCreditCardVM LoadViewEditCreditCard(string vmPath, bool persistState, CustomerCreditCardVM contextData)
        {
            (this.sharedRepository as SharedRepository).State = this.State;
            return sharedRepository.GetAddOrEditCustomerCreditCardVM(vmPath, persistState, contextData);
        }

        /// <summary>
        /// Only ChildAge18 is filled; when no customer is found, an empty model is returned.
        /// </summary>
        public DetailViewModel GetIndividualCustomerDetail(string vmPath, bool persistState, ModuleContext contextData)
        {
            var returnvalue = new DetailViewModel();
            var customer = getIndividualCustomer(contextData.MasterCustomerId, contextData.SubCustomerId, contextData.UserID, contextData.ORGID, contextData.ORGUNITID);
            if (customer != null)
            {
                returnvalue.ChildAge18 = customer.ChildAge18;
            }
            return returnvalue;
        }
    }
}
