/*
 * Builds the view models for a customer's CRM 360 page: the five newest contact tracking
 * activities with the latest orders, name prefix and suffix lookups, phone-format masks for each
 * country, a new contact tracking record for the create or edit form, and a single order history
 * line. Most public methods share one caching pattern. They form a session key from SessionKey
 * plus a path or guid, and read a cached model when persistState is set. On a miss they build the
 * model from API collections and store it back. Country entries get their phone masks from
 * GetFormattedPhoneStructStr, which assembles them from GetPhoneFormat.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Milerel.API.Core;
using Milerel.API.Base.Lookups;
using Milerel.Web.Common;
using Milerel.Web.Common.Models;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using System.Data;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.Web.UI.Action;
using Milerel.Web.Models.Generated.CRM360;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Repositories.Generated.InputParamType;
using Milerel.Web.Repositories.Generated.Interfaces;
using TIMSS.Enumerations;
using Utils = Milerel.Web.Common.Utils;

namespace Milerel.Web.Repositories.Generated.Base
{
    public partial class CRM360Repository : BaseControllerRepository, ICRM360Repository
    {
        #region Main Page
        /// <summary>
        /// Gets the contact tracking activity view models.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="contextData">The context data.</param>
        /// <returns></returns>
        public virtual ContactTrackingActivityMainViewModel GetContactTrackingActivityViewModels(string vmPath, bool persistState, ModuleContext contextData)
        {
            // Each vmPath gets its own session entry, so the same page model shown under two paths
            // is cached twice.
            string keyForSessionAccess = base.SessionKey + '.' + vmPath;
            ContactTrackingActivityMainViewModel viewModel = null;
            List<ContactTrackingActivityViewModel> list = null;

            // With persistState false the session is neither read nor written, and the model is
            // rebuilt from the API on every call.
            if (persistState)
            {
                viewModel = base.State.Session.Get<ContactTrackingActivityMainViewModel>(keyForSessionAccess);
            }
            if (viewModel == null)
            {
                viewModel = new ContactTrackingActivityMainViewModel();
                viewModel.VmPath = vmPath;
                var apiObj = (ContactTrackingActivities)Global.GetCollection(new BusinessContext(UserID, ORGID, ORGUNITID), NamespaceEnum.CustomerInfo, "ContactTrackingActivities");
                // If the collection cannot be obtained, the model keeps only VmPath and is still
                // stored in the session below.
                if (apiObj != null)
                {
                    // Activity codes in the CUS/ACTIVITY application code cache whose Option1 is
                    // "Y" are collected here to be excluded from the query.
                    var cacheCodes = CachedApplicationCode.GetCachedData(new BusinessContext(UserID, ORGID, ORGUNITID), "CUS", "ACTIVITY").FindAll(c => c.Option1 == "Y");
                    var codes = cacheCodes.Select(code => code.Code).ToList();
                    string excludedCodes = string.Empty;
                    // Builds a quoted, comma-separated list, e.g. codes A and B give "'A','B',".
                    foreach (string activityCode in codes)
                    {
                        excludedCodes = excludedCodes + "'" + activityCode + "',";
                    }
                    // Drops the trailing comma, so "'A','B'," becomes "'A','B'". With no flagged
                    // codes the string stays empty and is passed to the filter as is.
                    if (excludedCodes.Length > 0)
                    {
                        excludedCodes = excludedCodes.Remove(excludedCodes.LastIndexOf(","), 1);
                    }
                    apiObj.Filter.Add("MasterCustomerId", contextData.MasterCustomerId.ToString());
                    apiObj.Filter.Add("SubCustomerId", contextData.SubCustomerId.ToString());
                    // The whole quoted list is handed over as one value of a NoEqual filter on
                    // ActivityCode.
                    apiObj.Filter.Add("ActivityCode", QueryOperatorEnum.NoEqual, excludedCodes);
                    // Descending date order together with a five-row cap yields the five most
                    // recent activities for this customer.
                    apiObj.SortProperties.Add("ActivityDate", SortDirection.Descending);
                    apiObj.MaximumRows = 5;
                    apiObj.Fill();

                    // When no rows come back, ContactTrackingActivities is never assigned and
                    // keeps whatever the view model starts with.
                    if (apiObj != null && apiObj.Count > 0)
                    {
                        list = new List<ContactTrackingActivityViewModel>();
                        foreach (ContactTrackingActivity activityObj in apiObj)
                        {
                            // Rows without a MasterCustomerId are skipped, so the list can hold
                            // fewer entries than were fetched.
                            if (!string.IsNullOrEmpty(activityObj.MasterCustomerId))
                            {
                                ContactTrackingActivityViewModel tempObj = new ContactTrackingActivityViewModel();
                                tempObj.ContactDate = activityObj.ActivityDate.GetDateAsFormattedString();
                                // The contact type is the description of the row's CallTypeCode,
                                // and the result of GetCodeDetail is used without a null check.
                                tempObj.ContactType = activityObj.GetCodeDetail("CallTypeCode").Description;
                                tempObj.Details = activityObj.ActivityText;
                                // Long notes are cut for the summary: a 250-character text becomes
                                // its first 200 characters plus "...", 203 in all. Texts of 200
                                // characters or fewer are kept whole.
                                if (!string.IsNullOrEmpty(tempObj.Details) && tempObj.Details.Length > 200)
                                {
                                    tempObj.Details = tempObj.Details.Substring(0, 200) + "...";
                                }
                                tempObj.CustomerActivityId = activityObj.CustomerActivityId;
                                tempObj.MasterCustomerId = activityObj.MasterCustomerId;
                                tempObj.SubCustomerId = activityObj.SubCustomerId;
                                list.Add(tempObj);
                            }
                        }
                        viewModel.ContactTrackingActivities = list;
                    }
                    // Unlike the activity query, this call takes its user and organization from
                    // contextData rather than from the repository's own UserID, ORGID and
                    // ORGUNITID.
                    var items = Milerel.API.Base.CustomerInfo.CustomerCommon.HelperObject.GetCusLatestOrders(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), contextData.ORGID, contextData.ORGUNITID, contextData.MasterCustomerId, contextData.SubCustomerId);
                    if (items != null)
                    {
                        // Select is deferred, so the projection runs only when ToList is called in
                        // the sort below.
                        var latestOrdersAndDonation = items.Select(item => new LatestOrdersAndDonations()
                        {
                            Date = item.OrderDate.GetDateAsFormattedString(),
                            OrderDate = item.OrderDate,
                            OrderNumber = item.OrderNoLineNumber,
                            Description = item.Description,
                            OrderNo = item.OrderNumber,
                            LineNumber = item.OrderLineNumber.ToString()
                        });
                        if (latestOrdersAndDonation != null)
                        {
                            // Orders go newest date first, then highest order number, then
                            // ascending line number. LineNumber is a string, so line "10" sorts
                            // before line "2".
                            viewModel.OrdersAndDonations = latestOrdersAndDonation.OrderByDescending(od => od.OrderDate).ThenByDescending(od => od.OrderNo).ThenBy(od => od.LineNumber).ToList();
                        }
                    }
                }
                // Storing happens only after a fresh build; a model already read from the session
                // is returned unchanged.
                if (persistState)
                {
                    base.State.Session.Set<ContactTrackingActivityMainViewModel>(keyForSessionAccess, viewModel);
                }
            }
            return viewModel;
        }
        #endregion

        #region Contact Tracking
        /// <summary>
        /// Returns the name prefix code list as Code/Desc pairs and passes the lookup's default
        /// code out through defaultPrefix. Only the list is cached, so on a session hit
        /// defaultPrefix comes back as "". GetSuffixes uses the same key format and type, so the
        /// two lookups need different vmPath values.
        /// </summary>
        public List<LookUpTypeViewModel> GetPrefixes(string vmPath, bool persistState, ModuleContext contextData, out string defaultPrefix)
        {
            string keyForSessionAccess = base.SessionKey + '.' + vmPath;
            List<LookUpTypeViewModel> list = null;
            // The out parameter must be assigned on every path. It stays "" on a session hit or
            // when the lookup returns nothing.
            defaultPrefix = "";
            if (persistState)
            {
                list = base.State.Session.Get<List<LookUpTypeViewModel>>(keyForSessionAccess);
            }
            if (list == null)
            {
                var codeList = LookupManager.GetCodeList(new BusinessContext(UserID, ORGID, ORGUNITID), LookupEnums.LookupType.Simple, "CustomerInfo.IndividualCustomers.NamePrefix");
                if (codeList != null)
                {
                    var retObjs = codeList.CodeList;
                    defaultPrefix = codeList.DefaultCode;
                    // A null CodeList leaves list null. A null value stored in the session reads
                    // back as a miss, so the lookup is repeated on the next call.
                    if (retObjs != null)
                    {
                        LookUpTypeViewModel tempObj = null;
                        list = new List<LookUpTypeViewModel>();
                        foreach (ICodeItemEntry retObj in retObjs)
                        {
                            tempObj = new LookUpTypeViewModel();
                            tempObj.Code = retObj.Code;
                            tempObj.Desc = retObj.Description;
                            list.Add(tempObj);
                        }
                    }
                    // Storing depends only on codeList being non-null, so a null list can be
                    // written here.
                    if (persistState)
                    {
                        base.State.Session.Set<List<LookUpTypeViewModel>>(keyForSessionAccess, list);
                    }
                }
            }
            return list;
        }

        /// <summary>
        /// Same flow as GetPrefixes, applied to the NameSuffix lookup. defaultSuffix is filled only
        /// when the list is built fresh, not when it is read from the session.
        /// </summary>
        public List<LookUpTypeViewModel> GetSuffixes(string vmPath, bool persistState, ModuleContext contextData, out string defaultSuffix)
        {
            string keyForSessionAccess = base.SessionKey + '.' + vmPath;
            List<LookUpTypeViewModel> list = null;
            defaultSuffix = "";
            if (persistState)
            {
                list = base.State.Session.Get<List<LookUpTypeViewModel>>(keyForSessionAccess);
            }
            if (list == null)
            {
                var codeList = LookupManager.GetCodeList(new BusinessContext(UserID, ORGID, ORGUNITID), LookupEnums.LookupType.Simple, "CustomerInfo.IndividualCustomers.NameSuffix");
                if (codeList != null)
                {
                    var retObjs = codeList.CodeList;
                    defaultSuffix = codeList.DefaultCode;
                    if (retObjs != null)
                    {
                        LookUpTypeViewModel tempObj = null;
                        list = new List<LookUpTypeViewModel>();
                        foreach (ICodeItemEntry retObj in retObjs)
                        {
                            tempObj = new LookUpTypeViewModel();
                            tempObj.Code = retObj.Code;
                            tempObj.Desc = retObj.Description;
                            list.Add(tempObj);
                        }
                    }
                    if (persistState)
                    {
                        base.State.Session.Set<List<LookUpTypeViewModel>>(keyForSessionAccess, list);
                    }
                }
            }
            return list;
        }

        /// <summary>
        /// Produces one entry per cached application country: Code is the country code, Desc its
        /// description, and ExtraInfo the phone mask from GetFormattedPhoneStructStr. Nothing is
        /// cached here, and each country costs one or two collection fills. With no countries the
        /// list is empty rather than null.
        /// </summary>
        public List<LookUpTypeViewModel> GetActiveCountryAndPhoneStructureCodes(BaseRepositoryInputParamType input)
        {
            List<LookUpTypeViewModel> countryCodesList = new List<LookUpTypeViewModel>();
            var appcountries = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCountry.GetCachedData(new BusinessContext(input.UserID, input.ORGID, input.ORGUNITID));
            if (appcountries != null && appcountries.Count > 0)
            {
                for (int i = 0; i < appcountries.Count; i++)
                {
                    // PersistState and VMPath are forwarded, but GetFormattedPhoneStructStr does
                    // not read them.
                    string finalStr = GetFormattedPhoneStructStr(new GetFormattedPhoneStructStrInputType() { CountryCode = appcountries[i].CountryCode, MasterCustomerId = input.MasterCustomerId, ORGID = input.ORGID, ORGUNITID = input.ORGUNITID, PersistState = input.PersistState, SubCustomerId = input.SubCustomerId, UserID = input.UserID, VMPath = input.VMPath });
                    countryCodesList.Add(new LookUpTypeViewModel() { Code = appcountries[i].CountryCode, Desc = appcountries[i].CountryDescription, ExtraInfo = finalStr });
                }
            }
            return countryCodesList;
        }

        /// <summary>
        /// Loads the phone structure rows for the given country and falls back to the rows filed
        /// under "[All]" when the country has none. The mask is the country code, area code, number
        /// and extension parts joined in that order. It is an empty string when neither query
        /// returns rows.
        /// </summary>
        public string GetFormattedPhoneStructStr(GetFormattedPhoneStructStrInputType input)
        {
            string finalStr = "";
            var customerphonestructures = (CustomerPhoneStructures)Global.GetCollection(new BusinessContext(input.UserID, input.ORGID, input.ORGUNITID), NamespaceEnum.CustomerInfo, "CustomerPhoneStructures");
            customerphonestructures.Filter.Add("COUNTRY_CODE", input.CountryCode);
            customerphonestructures.Fill();
            if (customerphonestructures != null && customerphonestructures.Count > 0)
            {
                // In the area code format '#' is replaced by '9', in the number and extension
                // formats by 'A', and the country code format is left as stored. For example, an
                // area format "(###)" becomes "(999)".
                finalStr = string.Format("{0}{1}{2}{3}",
                            GetPhoneFormat(customerphonestructures, "PHONE_COUNTRY_CODE", "", ""),
                            GetPhoneFormat(customerphonestructures, "PHONE_AREA_CODE", "#", "9"),
                            GetPhoneFormat(customerphonestructures, "PHONE_NUMBER", "#", "A"),
                            GetPhoneFormat(customerphonestructures, "PHONE_EXTENSION", "#", "A")
                            );
            }
            else
            {
                // The fallback fetches a fresh collection, so the country filter added above does
                // not carry over to this query.
                customerphonestructures = (CustomerPhoneStructures)Global.GetCollection(new BusinessContext(input.UserID, input.ORGID, input.ORGUNITID), NamespaceEnum.CustomerInfo, "CustomerPhoneStructures");
                customerphonestructures.Filter.Add("COUNTRY_CODE", "[All]");
                customerphonestructures.Fill();
                if (customerphonestructures != null && customerphonestructures.Count > 0)
                {
                    finalStr = string.Format("{0}{1}{2}{3}",
                                GetPhoneFormat(customerphonestructures, "PHONE_COUNTRY_CODE", "", ""),
                                GetPhoneFormat(customerphonestructures, "PHONE_AREA_CODE", "#", "9"),
                                GetPhoneFormat(customerphonestructures, "PHONE_NUMBER", "#", "A"),
                                GetPhoneFormat(customerphonestructures, "PHONE_EXTENSION", "#", "A")
                                );


                }
            }
            return finalStr;
        }

        /// <summary>
        /// Picks the first structure row whose FieldName matches fieldName, ignoring case, and
        /// returns Prefix + Format + Suffix. The result is "" when no row matches, the row is not
        /// available, or its Format is empty. Characters in Format are replaced only when both
        /// replacefrom and replaceTo are non-empty. For example, Prefix "-", Format "####" and '#'
        /// to 'A' give "-AAAA".
        /// </summary>
        private string GetPhoneFormat(CustomerPhoneStructures phoneStructs, string fieldName, string replacefrom, string replaceTo)
        {
            string result = "";
            if (!string.IsNullOrEmpty(fieldName))
            {

                var obj = phoneStructs.Select(p => p as CustomerPhoneStructure).Where(p => p.FieldName.Equals(fieldName, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault();
                if (obj != null && obj.AvailableFlag && obj.Format.Length > 0)
                {
                    result = string.Format("{0}{1}{2}", obj.Prefix, !string.IsNullOrEmpty(replacefrom) && !string.IsNullOrEmpty(replaceTo) ? obj.Format.Replace(replacefrom, replaceTo) : obj.Format, obj.Suffix);
                }
            }
            return result;

        }


        /// <summary>
        /// Gets the add constituent create or edit contact tracking view model.
        /// </summary>
        /// <param name="vmPath">The vm path.</param>
        /// <param name="persistState">if set to <c>true</c> [persist state].</param>
        /// <param name="contextData">The context data.</param>
        /// <returns></returns>
        public ConstituentCreateOrEditContactTrackingViewModel GetAddConstituentCreateOrEditContactTrackingViewModel(string vmPath, bool persistState, ConstituentCreateOrEditContactTrackingViewModel contextData)
        {
            // The key uses the form's ViewModelGuid, not vmPath, so each open form instance has
            // its own session entry.
            string keyForSessionAccess = base.SessionKey + '.' + contextData.ViewModelGuid;
            ConstituentCreateOrEditContactTrackingViewModel viewModel = null;

            if (persistState)
            {
                viewModel = base.State.Session.Get<ConstituentCreateOrEditContactTrackingViewModel>(keyForSessionAccess);
            }
            // A new model is seeded with the form identity and customer ids. The characters
            // invalid in upload file names come from app config, with a built-in default.
            if (viewModel == null)
            {
                viewModel = new ConstituentCreateOrEditContactTrackingViewModel();

                viewModel.ViewModelGuid = contextData.ViewModelGuid;
                viewModel.MasterCustomerId = contextData.MasterCustomerId;
                viewModel.SubCustomerId = contextData.SubCustomerId;
                viewModel.InvalidCharsInUploadFileName = Utils.GetAppConfigValue<string>("InvalidCharsInUploadFileName", @"<>*%&:\\?");
                viewModel.IsEditMode = contextData.IsEditMode;
            }

            // This block runs on a session hit as well, so each call adds a new contact tracking
            // record and refreshes the model from it.
            ContactTrackingActivity activityObj = null;
            var apiObj = (Milerel.API.Base.CustomerInfo.ContactTrackingActivities)Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), NamespaceEnum.CustomerInfo, "ContactTrackingActivities");
            if (apiObj != null)
            {
                // The assignment inside the argument list sets viewModel.MasterCustomerId to the
                // contextData value before the record is created.
                activityObj = apiObj.AddContactTrackingRecord(viewModel.MasterCustomerId = contextData.MasterCustomerId, contextData.SubCustomerId);
                // The customer lookup reads the user and organization fields of the view model
                // itself, not those of contextData.
                viewModel.CurrentCustomerName = getIndividualCustomer(viewModel.MasterCustomerId, viewModel.SubCustomerId, viewModel.UserID, viewModel.ORGID, viewModel.ORGUNITID).LabelName;
                CommonHelper.UpdateViewModel(activityObj, viewModel, true);
                // The date strings are derived after UpdateViewModel so that they reflect the
                // record's values. A missing DueDate gives an empty string.
                viewModel.ContactDateString = viewModel.ContactDate.GetDateAsFormattedString();
                viewModel.DateString = viewModel.Date.GetDateAsFormattedString();
                viewModel.DueDateString = viewModel.DueDate.HasValue ? viewModel.DueDate.Value.GetDateAsFormattedString() : string.Empty;
            }

            // Code lists are filled using the Topic just copied from the new record.
            UpdateCodeListOfVM(viewModel, contextData.UserID, contextData.ORGID, contextData.ORGUNITID, viewModel.Topic);
            UpdateChooserVMs(vmPath, viewModel, contextData.MasterCustomerId, contextData.SubCustomerId, contextData);

            // CopyValues runs after the record mapping, so anything it copies from contextData
            // takes precedence over values taken from the record.
            Utility.CopyValues(contextData, viewModel, false);
            // Dashes in the route path become dots, e.g. "a-b-c" gives "a.b.c".
            viewModel.VmPath = vmPath.Replace('-', '.');
            if (persistState)
            {
                base.State.Session.Set<ConstituentCreateOrEditContactTrackingViewModel>(keyForSessionAccess, viewModel);
                // The API collection holding the added record is stored next to the model under
                // the same key plus "_APIObj", so a later request can retrieve it.
                base.State.Session.Set<Milerel.API.Base.CustomerInfo.ContactTrackingActivities>(keyForSessionAccess + "_APIObj", apiObj);
            }
            return viewModel;
        }
        #endregion

        #region Order History
        public OrderModel GetOrderModel(string vmPath, string ViewModelGuid, string OrderNumber, decimal OrderLineNumber)
        {
            string keyForSessionAccess = base.SessionKey + '.' + ViewModelGuid;
            OrdersAndDonationsViewModel ordersVM = base.State.Session.Get<OrdersAndDonationsViewModel>(keyForSessionAccess);

            if (ordersVM == null)
            {
                ordersVM = new OrdersAndDonationsViewModel();
            }
            ordersVM.Orders = new List<OrderModel>();

            // Fetches exactly one order history row, identified by order number and line number.
            var apiObj = (OrderHistoryViewList)Global.GetCollection(new BusinessContext(UserID, ORGID, ORGUNITID), NamespaceEnum.OrderInfo, "OrderHistoryViewList");
            apiObj.Filter.Add("OrderNumber", OrderNumber);
            apiObj.Filter.Add("OrderLineNumber", OrderLineNumber.ToString());
            apiObj.MaximumRows = 1;
            apiObj.Fill();
            // Index 0 is read without a count check, so the order line must exist.
            var data = apiObj[0];
            OrderModel orderModel = new OrderModel();
            // After the generic copy, the fields below are assigned explicitly from the row
            // whatever the copy did.
            CommonHelper.UpdateViewModel(data, orderModel, true);

            orderModel.OrderDate = data.OrderDate;
            orderModel.OrderNumber = data.OrderNumber;
            orderModel.OrderLineNumber = data.OrderLineNumber;
            orderModel.ShortName = data.ShortName;
            orderModel.Subsystem = data.Subsystem;
            orderModel.LineStatusDescription = data.LineStatusDescription;
            orderModel.FulfillStatusDescription = data.FulfillStatusDescription;
            orderModel.ActualTotalAmount = data.ActualTotalAmount;
            orderModel.LineBalance = data.LineBalance;
            orderModel.OpenBalance = data.OpenBalance;
            orderModel.BalLessDefinitionReceipt = data.BalLessDefinitionReceipt;
            orderModel.OrderQuantity = data.OrderQuantity;
            orderModel.InvoiceNumber = data.InvoiceNumber;
            orderModel.InvoiceDate = data.InvoiceDate;
            orderModel.BillLabelName = data.BillLabelName;
            orderModel.BillMasterCustomerId = data.BillMasterCustomerId;
            orderModel.BillSubCustomerId = data.BillSubCustomerId;
            orderModel.CustomerName = data.CustomerName;
            orderModel.ShipMasterCustomerId = data.ShipMasterCustomerId;
            orderModel.ShipSubCustomerId = data.ShipSubCustomerId;
            orderModel.ProductCode = data.ProductCode;
            orderModel.ParentProduct = data.ParentProduct;
            orderModel.RateStructure = data.RateStructure;
            orderModel.RateCode = data.RateCode;
            orderModel.AdvContractID = data.AdvContractID;
            orderModel.VmPath = vmPath.Replace('-', '.');
            return orderModel;
        }
        #endregion
        /// <summary>
        /// Packs every setting for one search column into a SearchProperty. No values are
        /// defaulted; each comes from the arguments.
        /// </summary>
        private SearchProperty GetSearchProperty(string propertyName, string caption, QueryOperatorEnum queryOperator, bool useInQuery, bool showInQuery, bool showInResults, int sortOrder, SortDirection sortDirection, string searchValue)
        {
            return new SearchProperty()
            {
                PropertyName = propertyName,
                Caption = caption,
                Operator = queryOperator,
                UseInQuery = useInQuery,
                ShowInQuery = showInQuery,
                ShowInResults = showInResults,
                SortOrder = sortOrder,
                SortDirection = sortDirection,
                Value = searchValue
            };
        }
    }
}
