/*
 * Copies values in both directions between view-model properties and business-object properties,
 * and wraps calls to a single-sign-on login service. UpdateViewModel and UpdateBusinessObject read
 * ApiMap attributes from view-model properties. Each attribute's path names either a direct
 * property or a dotted path into a related collection, and is resolved through GetApiListProperty,
 * GetApiPropertyName and SetBoPropertyValue. The SSO wrappers share one static SSOLoginManager:
 * each calls GetSSOLoginManager first so that the manager exists, then forwards its arguments.
 * GetCrudDataTable, AddDataRows and GetPropertyInfo turn a business-object collection into a
 * DataTable, with one column per requested field plus an ObjectID column.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Reflection;
using Milerel.API.Base.Lookups;
using Milerel.API.Core;
using Milerel.API.Generated.CustomerInfo;
using Milerel.Exceptions;
using Milerel.Logging;
using Milerel.Web.Common;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using TIMSS;
using TIMSS.Enumerations;
using TIMSS.SqlObjects;
using Global = Milerel.Global;
using StringComparer = System.StringComparer;
using SSOWebService = TIMSS.SSOWebService;

namespace Milerel.Web.UI.Action
{
    /// <summary>
    /// Common helper class
    /// </summary>
    public static class CommonHelper
    {
        /// <summary>
        /// One logger per class, used by every method here; each call passes the business context
        /// of the object or request being handled.
        /// </summary>
        private static Logger _logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Process-wide SSO manager cache, created lazily by GetSSOLoginManager and read directly
        /// by every SSO wrapper after that call returns.
        /// </summary>
        static SSOLoginManager _SSOLoginManager;

        /// <summary>
        /// Name of the extra DataTable column that holds each row's business-object UniqueKey, so a
        /// grid row can be traced back to its object.
        /// </summary>
        private const string ObjectIdColumn = "ObjectID";
        /// <summary>
        /// Update View Model
        /// </summary>
        /// <param name="businessObject"></param>
        /// <param name="viewModel"></param>
        /// <param name="includeSchema"></param>
        public static void UpdateViewModel(BusinessObject businessObject, BaseViewModel viewModel, bool includeSchema = true)
        {
            #region Entry Debug logs
            _logger.Debug(businessObject.BusinessContext, $"Entering UpdateViewModel : The includeSchema parameter value is : {includeSchema}");
            #endregion

            var type = viewModel.GetType();
            // A fresh case-insensitive dictionary on every call, so attributes from an earlier
            // call never survive; keys are view-model property names, values are the hashtables
            // built by GetApiAttributes.
            viewModel.ApiAttributes = new Dictionary<string, Hashtable>(StringComparer.OrdinalIgnoreCase);


            foreach (var prop in type.GetProperties())
            {

                // An attribute matches when its objType field is empty or equals the business
                // object's runtime type name. One view-model property can therefore carry several
                // ApiMap attributes, one per object type. An attribute type with no objType field
                // gets null from GetFieldValue and never matches.
                Func<object, bool> matchObjType = attr =>
                {
                    string objType = GetFieldValue(attr, "objType");
                    return objType == "" || businessObject.GetType().Name == objType;
                };

                // Only the first matching ApiMap on a property is used; properties with none are
                // left untouched.
                var apiMap = prop.GetCustomAttributes(typeof(ApiMap), true).FirstOrDefault(matchObjType);
                if (apiMap != null)
                {
                    var propertyMapPath = GetFieldValue(apiMap, "path");
                    var showCodeDescription = false;
                    // showDescription is read as text and parsed with bool.TryParse, so any value
                    // other than "true" or "false" (in any case) leaves the flag false.
                    var showCodeDescriptionStr = GetFieldValue(apiMap, "showDescription");
                    if (!string.IsNullOrWhiteSpace(showCodeDescriptionStr))
                    {
                        bool.TryParse(showCodeDescriptionStr, out showCodeDescription);
                    }

                    // A dotted path such as "Current.Status" walks related objects; a plain name
                    // such as "Status" is a direct property of the business object.
                    if (!string.IsNullOrEmpty(propertyMapPath))
                    { 
                        //Expecting input property path in something like Current.Status
                        if (propertyMapPath.Contains("."))
                        {

                            // For "Current.Status" this yields "Status". GetApiListProperty walks
                            // "Current" and returns the collection that holds the reached object.
                            var boPropertyName = GetApiPropertyName(propertyMapPath);
                            var boListItem = GetApiListProperty(businessObject, propertyMapPath);

                            // An empty or unreachable collection (a null link along the path)
                            // leaves the view-model property unchanged and raises no error.
                            if (boListItem != null && boListItem.Count > 0)
                            {
                                // The value is always read from the first item of the collection,
                                // not from the object reached by the walk.
                                var boProp = boListItem[0].Schema[boPropertyName];
                                if (boProp != null)
                                {
                                    var propValue = boListItem[0].GetPropertyValue(boPropertyName);
                                    // An unset nullable date comes back as DateTime.MinValue. It
                                    // becomes null only when the view-model property can hold
                                    // null, that is DateTime? or object; a plain DateTime target
                                    // keeps MinValue.
                                    if (boProp.Type == typeof(DateTime?) && ((DateTime?)propValue) == DateTime.MinValue && 
                                        (prop.PropertyType == typeof(DateTime?) || prop.PropertyType == typeof(object)))
                                    {
                                        propValue = null;
                                    }
                                    _logger.Debug(businessObject.BusinessContext, $"Setting VM property : {prop.Name} with value : {propValue}");

                                    // The description is used only when requested and the schema
                                    // marks the property as a code-table reference ("CODE_CODE");
                                    // otherwise the raw code value is copied.
                                    if (showCodeDescription && String.Equals(boProp.TypeRef, "CODE_CODE", StringComparison.InvariantCultureIgnoreCase))
                                    {
                                        var description = boListItem[0].GetCodeDetail(boPropertyName).Description;
                                        prop.SetValue(viewModel, description);
                                    }
                                    else
                                    {
                                        prop.SetValue(viewModel, propValue);
                                    }

                                    //Only the first set of rows will have the attribute values, not subsequent rows
                                    if (includeSchema && !viewModel.ApiAttributes.ContainsKey(prop.Name))
                                    {
                                        viewModel.ApiAttributes.Add(prop.Name, GetApiAttributes(boListItem[0], boProp));
                                    }
                                }
                                else
                                {
                                    // A mapped name missing from the schema of the first
                                    // collection item is a configuration error, so it is logged
                                    // and thrown rather than skipped.
                                    _logger.Error(businessObject.BusinessContext, $"ERROR : CommonHelper.UpdateViewModel : Unable to find the ApiMap property : {propertyMapPath} in BO property list");
                                    throw new PropertyNotFoundException(
                                        $"CommonHelper.UpdateViewModel : Unable to find the ApiMap property : {propertyMapPath} in BO property list");
                                }
                            }
                        }
                        else
                        {
                            // For plain paths, existence is checked against the CLR properties of
                            // the business object's type, not against its schema. The name
                            // comparison is case-sensitive.
                            var boProperty = businessObject.GetType().GetProperties()
                                .FirstOrDefault(f => f.Name == propertyMapPath);

                            if (boProperty != null)
                            {
                                var propValue = businessObject.GetPropertyValue(propertyMapPath);
                                // Same MinValue-to-null rule as the dotted branch, but here the
                                // check is on a non-nullable DateTime property.
                                if (boProperty.PropertyType == typeof(DateTime) && ((DateTime)propValue) == DateTime.MinValue &&
                                    (prop.PropertyType == typeof(DateTime?) || prop.PropertyType == typeof(object)))
                                {
                                    propValue = null;
                                }
                                _logger.Debug(businessObject.BusinessContext, $"Setting VM property : {prop.Name} with value : {propValue}");
                                // Unlike the dotted branch, no code-reference check is made here.
                                // A true showDescription always asks the business object for the
                                // code detail of this property.
                                if (showCodeDescription)
                                {
                                    var description = businessObject.GetCodeDetail(propertyMapPath).Description;
                                    prop.SetValue(viewModel, description);
                                }
                                else
                                {
                                    prop.SetValue(viewModel, propValue);
                                }

                                // The schema entry is looked up by the mapped name, so the
                                // attribute set comes from the business object's own schema.
                                if (includeSchema && !viewModel.ApiAttributes.ContainsKey(prop.Name))
                                {
                                    viewModel.ApiAttributes.Add(prop.Name, GetApiAttributes(businessObject, businessObject.Schema[propertyMapPath]));
                                }
                            }
                            else
                            {
                                // A missing CLR property on the business object stops the whole
                                // update; properties processed earlier in the loop have already
                                // been set.
                                _logger.Error(businessObject.BusinessContext, $"ERROR: CommonHelper.UpdateViewModel : Unable to find the ApiMap property : {propertyMapPath} in BO property list"); 
                                throw new PropertyNotFoundException(
                                    $"CommonHelper.UpdateViewModel : Unable to find the ApiMap property : {propertyMapPath} in BO property list");
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Reverse of UpdateViewModel: pushes view-model values into the business object using the
        /// same ApiMap paths. Properties mapped for display as a code description are skipped,
        /// because a description cannot be written back as a code.
        /// </summary>
        public static void UpdateBusinessObject(BaseViewModel viewModel, BusinessObject businessObject)
        {
            #region Entry Debug logs
            _logger.Debug(businessObject.BusinessContext, $"Entering UpdateBusinessObject");
            #endregion

            var type = viewModel.GetType();
            foreach (var prop in type.GetProperties())
            {
                Func<object, bool> matchObjType = attr =>
                {
                    string objType = GetFieldValue(attr, "objType");
                    return objType == "" || businessObject.GetType().Name == objType;
                };

                // Convert.ToBoolean on a null string returns false, so an attribute type without a
                // showDescription field still takes part. A value that is not "true" or "false"
                // throws FormatException here.
                var apiMap = prop.GetCustomAttributes(typeof(ApiMap), true).FirstOrDefault(attr => matchObjType(attr)
                    && !Convert.ToBoolean(GetFieldValue(attr, "showDescription")));

                if (apiMap != null)
                {
                    var propertyMapPath = GetFieldValue(apiMap, "path");
                    if (!string.IsNullOrEmpty(propertyMapPath))
                    {
                        // The raw view-model value is passed on unconverted; SetBoPropertyValue
                        // hands it to the business object's own setter.
                        var vmPropValue = prop.GetValue(viewModel);
                        if (propertyMapPath.Contains("."))
                        {
                            // As when reading, only the first item of the reached collection is
                            // written; an empty or unreachable collection makes this property a
                            // silent no-op.
                            var boList = GetApiListProperty(businessObject, propertyMapPath);
                            var boPropertyName = GetApiPropertyName(propertyMapPath);
                            if (boList != null && boList.Count > 0)
                            {
                                _logger.Debug(businessObject.BusinessContext, $"Setting BO property : {boPropertyName} with value : {vmPropValue}");

                                SetBoPropertyValue(boList[0], boPropertyName, vmPropValue);
                            }

                        }
                        else
                        {
                            _logger.Debug(businessObject.BusinessContext, $"Setting BO property : {propertyMapPath} with value : {vmPropValue}");
                            // Plain paths write to the business object itself; an unknown name
                            // throws from SetBoPropertyValue.
                            SetBoPropertyValue(businessObject, propertyMapPath, vmPropValue);
                        }
                    }
                }

            }
        }

        /// <summary>
        /// Invokes Usp_RunCRM360_SQLJob Stored Procedure
        /// </summary>
        /// <param name="businessContext"></param>
        /// <param name="masterCustomerId"></param>
        /// <param name="subCustomerId"></param>
        /// <returns></returns>
        public static bool ExecuteCRM360_SQLJob(BusinessContext businessContext, string masterCustomerId, int subCustomerId)
        {
            _logger.Debug(businessContext, $"Invoking usp_RunCRM360_SQLJob stored for Master Customer Id: {masterCustomerId} and Sub Customer Id : {subCustomerId}");
            IStoredProcedureRequest storedProcRequest = null;
            IQueryRequest queryRequest = null;

            // Builds a stored-procedure request with four input parameters, all passed as strings.
            // Execution mode is fixed to customer and debug printing is off ("N").
            storedProcRequest = new StoredProcedureRequest("usp_RunCRM360_SQLJob");
            storedProcRequest.InvocationParameters.Add(new StoredProcedureParameterItem("@IP_EXECUTION_MODE", "CUSTOMER", ParameterDirection.Input));
            storedProcRequest.InvocationParameters.Add(new StoredProcedureParameterItem("@IP_MASTER_CUSTOMER_ID", masterCustomerId, ParameterDirection.Input));
            // The numeric sub-customer id is sent as its decimal text, for example 0 becomes "0".
            storedProcRequest.InvocationParameters.Add(new StoredProcedureParameterItem("@IP_SUB_CUSTOMER_ID", subCustomerId.ToString(), ParameterDirection.Input));
            storedProcRequest.InvocationParameters.Add(new StoredProcedureParameterItem("@IP_PRINT_DEBUG_MESSAGE", "N", ParameterDirection.Input));

            // The request is wrapped in a query request and run through the application's shared
            // executor under the caller's business context.
            queryRequest = new QueryRequest(storedProcRequest, null);
            IQueryResult queryResult = Global.App.Execute(businessContext, queryRequest);
            if (!queryResult.Success)
            {
                _logger.Error(businessContext, $"Error occurred in usp_RunCRM360_SQLJob stored for Master Customer Id: { masterCustomerId } and Sub Customer Id : { subCustomerId }");
            }
            // A failed run is logged but not thrown, so callers must check the returned flag.
            return queryResult.Success;
        }

        /// <summary>
        /// Returns the shared SSO manager and builds it on first use from interface parameters
        /// cached per organization and organization unit. When SSO is not enabled or no service URL
        /// is set, nothing is cached and null is returned. The next call then reads the parameters
        /// again.
        /// </summary>
        public static SSOLoginManager GetSSOLoginManager(BusinessContext context)
        {
            _logger.Debug(context, "Entering - CommonHelper.GetSSOLoginManager");
            string userName = null;
            string password = null;
            string serviceURL = null;
            bool SSOEnabled = false;
            string EnableSSO = null;
            string CustomerTokenLabel = null;
            // The check is not locked, so two first calls at the same time can each build a
            // manager; the later assignment wins.
            if (_SSOLoginManager == null)
            {
                try
                {
                // Five parameters are read from the same group, each selected by its label: user
                // name, password, service URL, enable flag and vendor identifier label. A missing
                // entry makes ParameterValue throw, which the catch below reports.
                userName = API.Generated.GlobalDataCacheInfo.CachedApplicationInterfaceParameterDetail.GetCachedData(context, context.OrgId, context.OrgUnitId, "SSO", "M", "SSO", "SSO USERNAME").ParameterValue;
                password = API.Generated.GlobalDataCacheInfo.CachedApplicationInterfaceParameterDetail.GetCachedData(context, context.OrgId, context.OrgUnitId, "SSO", "M", "SSO", "SSO PASSWORD").ParameterValue;
                serviceURL = API.Generated.GlobalDataCacheInfo.CachedApplicationInterfaceParameterDetail.GetCachedData(context, context.OrgId, context.OrgUnitId, "SSO", "M", "SSO", "SSO WEB SERVICE URL").ParameterValue;
                EnableSSO = API.Generated.GlobalDataCacheInfo.CachedApplicationInterfaceParameterDetail.GetCachedData(context, context.OrgId, context.OrgUnitId, "SSO", "M", "SSO", "Enable SSO").ParameterValue;
                CustomerTokenLabel = API.Generated.GlobalDataCacheInfo.CachedApplicationInterfaceParameterDetail.GetCachedData(context, context.OrgId, context.OrgUnitId, "SSO", "M", "SSO", "SSO VENDOR IDENTIFIER").ParameterValue;
                // Upper-casing makes "y" and "Y" both count as enabled; an empty or missing value
                // counts as disabled.
                SSOEnabled = !String.IsNullOrEmpty(EnableSSO) && EnableSSO.ToUpper() == "Y" ? true: false;
                // The manager is built only when both conditions hold; the user name, password and
                // token label are passed as read, even when empty.
                if (SSOEnabled && !String.IsNullOrEmpty(serviceURL))
                {
                    _SSOLoginManager = new SSOLoginManager(userName, password, serviceURL, CustomerTokenLabel, SSOEnabled);
                }
                }
                catch(Exception ex)
                {
                    // Any failure while reading settings or building the manager is logged and
                    // rethrown with the original message appended; the cache stays empty.
                    _logger.Error(context, $"Unable to connect to authentication service. Please try again. {ex.Message}");
                    throw new PropertyNotFoundException(
                        $"Unable to connect to authentication service. Please try again. " + ex.Message);
                }
            }
            _logger.Debug(context, "Exiting - CommonHelper.GetSSOLoginManager");

            return _SSOLoginManager;
        }

        public static bool UpdateSSOUserPassword(string CurrentUserEmail, string NewUserEmail, BusinessContext context)
        {
            _logger.Debug(context, "Executing CommonHelper.UpdateSSOUserPassword");
            // Called only for its side effect of filling _SSOLoginManager; the returned reference
            // is ignored and the static field is used directly.
            GetSSOLoginManager(context);
            return _SSOLoginManager.UpdateSSOUserPassword(CurrentUserEmail, NewUserEmail);
            
        }

        public static bool UpdateSSOUserEmail(string CurrentUserEmail, string NewUserEmail, BusinessContext context)
        {
            _logger.Debug(context, "Executing CommonHelper.UpdateSSOUserEmail");
            GetSSOLoginManager(context);
            return _SSOLoginManager.UpdateSSOUserEmail(CurrentUserEmail, NewUserEmail);

        }

        public static bool UpdateSSOUserEmailByTimssCustomerId(string CurrentUserEmail, string NewUserEmail, string MasterCustomerId, int SubCustomerId, BusinessContext context)
        {
            _logger.Debug(context, "Executing CommonHelper.UpdateSSOUserEmailByTimssCustomerId");
            GetSSOLoginManager(context);
            return _SSOLoginManager.UpdateSSOUserEmailByTimssCustomerId(CurrentUserEmail, NewUserEmail,MasterCustomerId, SubCustomerId);

        }

        public static bool UpdateSSOUserName(string CurrentUserEmail, string NewUserName, BusinessContext context)
        {
            _logger.Debug(context, "Executing CommonHelper.UpdateSSOUserName");
            GetSSOLoginManager(context);
            return _SSOLoginManager.UpdateSSOUserName(CurrentUserEmail, NewUserName);
            
        }

        public static bool DoesSSOEmailExist(string NewUserEmail, BusinessContext context)
        {
            _logger.Debug(context, "Executing CommonHelper.DoesSSOEmailExist");
            GetSSOLoginManager(context);
            return _SSOLoginManager.DoesSSOEmailExist(NewUserEmail);
        }

        /// <summary>
        /// Get SSO user by Email
        /// </summary>
        /// <param name="NewUserEmail"></param>
        /// <param name="context"></param>
        /// <returns></returns>
        public static SSOWebService.SSOCustomerGetResult GetSSOUserByEmail(string NewUserEmail, BusinessContext context)
        {
            _logger.Debug(context, "Executing CommonHelper.GetSSOUserByEmail");
            GetSSOLoginManager(context);
            return _SSOLoginManager.GetSSOUserByEmail(NewUserEmail);
        }

        /// <summary>
        /// Match Milerel Email Address With Vendor Customer ID
        /// </summary>
        /// <param name="NewUserEmail"></param>
        /// <param name="MasterCustomerId"></param>
        /// <param name="SubCustomerId"></param>
        /// <param name="context"></param>
        /// <returns></returns>
        public static SSOLoginManager.SyncEmailEnum MatchSSOEmailAndVendorCustomerId(string NewUserEmail, string MasterCustomerId, int SubCustomerId, BusinessContext context)
        {
            _logger.Debug(context, "Executing CommonHelper.MatchSSOEmailAndVendorCustomerId");
            GetSSOLoginManager(context);
            return _SSOLoginManager.MatchSSOEmailAndVendorCustomerId(NewUserEmail, MasterCustomerId, SubCustomerId);
        }

        /// <summary>
        /// Get SSO Customer Record By Vendor Customer Id
        /// </summary>
        /// <param name="MasterCustomerId"></param>
        /// <param name="SubCustomerId"></param>
        /// <param name="context"></param>
        /// <returns></returns>
        public static SSOWebService.SSOCustomerGetResult GetSSOCustomerRecordByVendorCustomerId(string MasterCustomerId, int SubCustomerId, BusinessContext context)
        {
            _logger.Debug(context, "Executing CommonHelper.GetSSOCustomerRecordByVendorCustomerId");
            GetSSOLoginManager(context);
            return _SSOLoginManager.GetSSOCustomerRecordByVendorCustomerId(MasterCustomerId, SubCustomerId);

            
        }
        /// <summary>
        /// Update Milerel Customer ID into SSO
        /// </summary>
        /// <param name="SSOUserName"></param>
        /// <param name="MilerelVendorCustomerId"></param>
        /// <param name="context"></param>
        /// <returns></returns>
        public static bool UpdateVendorCustomerIdIntoSSO(string SSOUserName, string MilerelVendorCustomerId, BusinessContext context)
        {
            _logger.Debug(context, "Executing CommonHelper.UpdateVendorCustomerIdIntoSSO");
            GetSSOLoginManager(context);
            return _SSOLoginManager.UpdateVendorCustomerIdIntoSSO(SSOUserName, MilerelVendorCustomerId);
        }
        /// <summary>
        /// Delete Duplicate Customer From SSO
        /// </summary>
        /// <param name="DuplicateCustomerXML"></param>
        /// <param name="context"></param>
        /// <returns></returns>
        public static SSOWebService.SSODeleteDuplicateCustomerResult DeleteDuplicateCustomerFromSSO(string DuplicateCustomerXML, BusinessContext context)
        {
            _logger.Debug(context, "CommonHelper.DeleteDuplicateCustomerFromSSO");
            GetSSOLoginManager(context);
            return _SSOLoginManager.DeleteDuplicateCustomerFromSSO(DuplicateCustomerXML);

        }
        /// <summary>
        /// Get SSO Login Information
        /// </summary>
        /// <param name="MasterCustomerId"></param>
        /// <param name="SubCustomerId"></param>
        /// <param name="context"></param>
        /// <returns></returns>
        public static string[] GetSSOLoginInformation(string MasterCustomerId, int SubCustomerId, BusinessContext context)
        {
            _logger.Debug(context, "Executing CommonHelper.GetSSOLoginInformation");
            GetSSOLoginManager(context);
            // The SSO service identifies a customer by master id and sub id joined with a pipe,
            // for example "000123" and 0 give "000123|0". The same format is built in the
            // creation, update and user-name check wrappers below.
            string MilerelCustomerId = MasterCustomerId + "|" + SubCustomerId;
            return _SSOLoginManager.GetSSOLoginInformation(MilerelCustomerId);
        }

        public static SSOWebService.SSOCustomerGetResult SSOCustomerGetByCustomerToken(string CustomerToken, BusinessContext context)
        {
            _logger.Debug(context, "Executing CommonHelper.SSOCustomerGetByCustomerToken");
            GetSSOLoginManager(context);
            return _SSOLoginManager.SSOCustomerGetByCustomerToken(CustomerToken);
        }

        /// <summary>
        /// Overload that passes explicit vendor credentials to the manager instead of relying on
        /// the ones it was built with.
        /// </summary>
        public static SSOWebService.SSOCustomerGetResult SSOCustomerGetByCustomerToken(string CustomerToken, string SSOVendorUserName, string SSOVendorPassword, BusinessContext context)
        {
            _logger.Debug(context, "Executing CommonHelper.SSOCustomerGetByCustomerToken");
            GetSSOLoginManager(context);
            return _SSOLoginManager.SSOCustomerGetByCustomerToken(CustomerToken, SSOVendorUserName, SSOVendorPassword);
        }

        /// <summary>
        /// Create SSO Login Info
        /// </summary>
        /// <param name="MasterCustomerId"></param>
        /// <param name="SubCustomerId"></param>
        /// <param name="UserName"></param>
        /// <param name="Password"></param>
        /// <param name="EmailAddress"></param>
        /// <param name="ErrorMessage"></param>
        /// <param name="context"></param>
        /// <param name="SSOCustomerTokenNeeded"></param>
        /// <param name="IsRandomPassword"></param>
        /// <returns></returns>
        public static bool CreateSSOLoginInfo(string MasterCustomerId, int SubCustomerId, string UserName, string Password, string EmailAddress, ref string ErrorMessage, BusinessContext context, bool SSOCustomerTokenNeeded = true, bool IsRandomPassword = false)
        {
            _logger.Debug(context, "Executing CommonHelper.CreateSSOLoginInfo");
            GetSSOLoginManager(context);
            string MilerelCustomerId = MasterCustomerId + "|" + SubCustomerId;
            return _SSOLoginManager.CreateSSOLoginInfo(MilerelCustomerId, UserName, Password, EmailAddress, ref ErrorMessage, SSOCustomerTokenNeeded, IsRandomPassword);
        }

        /// <summary>
        /// Despite sharing the SSO setup call, this method creates no SSO login. It adds a primary,
        /// active, published email communication record for the customer and stores the web user id
        /// and password on it. The record uses the default location code from the lookup list.
        /// </summary>
        public static bool CreateSSOLoginInfoAndCommunication(string MasterCustomerId, int SubCustomerId, string UserName, string Password, string EmailAddress, ref string ErrorMessage, BusinessContext context, bool SSOCustomerTokenNeeded = true, bool IsRandomPassword = false)
        {
            _logger.Debug(context, "Executing CommonHelper.CreateSSOLoginInfo");
            GetSSOLoginManager(context);
            // The location comes from the lookup's DefaultCode, so this method depends on a
            // default being set up for that lookup.
            string CommLocation = LookupManager.GetCodeList(context, LookupEnums.LookupType.API, "CustomerInfo.CustomerCommunications.CommLocationCode").DefaultCode;
            // A new collection is obtained from the global factory, and Add creates the new item
            // inside it, so saving the collection saves that record.
            var objComm = (CustomerCommunications)Global.GetCollection(context, NamespaceEnum.CustomerInfo, "CustomerCommunications");
            CustomerCommunication cust = objComm.Add();
            cust.MasterCustomerId = MasterCustomerId;
            cust.SubCustomerId = SubCustomerId;
            cust.CommTypeCode = "EMAIL";
            cust.FormattedPhoneAddress = EmailAddress;
            cust.PrimaryFlag = true;
            cust.ActiveFlag = true;
            cust.CommLocationCode = CommLocation;
            cust.PublishFlag = true;
            cust.WebMobileDirectory = true;
            cust.WebUserID = UserName;
            cust.WebPassword = Password;
            // When Save fails, validation messages are joined in order with " and ". For example,
            // issues "A" and "B" give ErrorMessage "A and B", and the method returns false.
            if (!objComm.Save())
            {
                if (objComm.ValidationIssues.Count > 0)
                {
                    for (int issueIndex = 0; issueIndex < objComm.ValidationIssues.Count; issueIndex++)
                    {
                        if (issueIndex == 0)
                            ErrorMessage = objComm.ValidationIssues[issueIndex].Message;
                        else
                            ErrorMessage = ErrorMessage + " and " + objComm.ValidationIssues[issueIndex].Message;
                    }

                    _logger.Error(context, $"Validation issues found in CreateSSOLoginInfoAndCommunication : { ErrorMessage }");
                     return false;
                }
            }
            // Reached after a successful save, or after a failed save with no recorded issues; any
            // issue left on the collection here turns the result to false.
            if (objComm.ValidationIssues.Count > 0)
            {
                _logger.Error(context, $"Validation issues found in CreateSSOLoginInfoAndCommunication");
                return false;
            }

            // Returns true without checking any SSO state.
            return true;
        }


        /// <summary>
        /// Update SSO Login Info
        /// </summary>
        /// <param name="CurrentEmailAddress"></param>
        /// <param name="NewUserName"></param>
        /// <param name="NewEmailAddress"></param>
        /// <param name="NewPassword"></param>
        /// <param name="UpdateUserName"></param>
        /// <param name="UpdateEmailAddress"></param>
        /// <param name="UpdatePassword"></param>
        /// <param name="MasterCustomerId"></param>
        /// <param name="SubCustomerId"></param>
        /// <param name="ErrorMessage"></param>
        /// <param name="context"></param>
        /// <returns></returns>
        public static bool UpdateSSOLoginInfo(string CurrentEmailAddress, string NewUserName, string NewEmailAddress, string NewPassword, bool UpdateUserName, bool UpdateEmailAddress, bool UpdatePassword, string MasterCustomerId, int SubCustomerId, ref string ErrorMessage, BusinessContext context)
        {
            _logger.Debug(context, "Executing CommonHelper.UpdateSSOLoginInfo");

            // The combined "master|sub" id ties the update to a customer; the three Update flags
            // choose which of the new values the manager applies.
            GetSSOLoginManager(context);
            string MilerelCustomerId = MasterCustomerId + "|" + SubCustomerId;
            return _SSOLoginManager.UpdateSSOLoginInfo(CurrentEmailAddress, NewUserName, NewEmailAddress, NewPassword, UpdateUserName, UpdateEmailAddress, UpdatePassword, MilerelCustomerId, ref ErrorMessage);
        }

        /// <summary>
        /// Does SSO UserName Exists
        /// </summary>
        /// <param name="UserName"></param>
        /// <param name="MasterCustomerId"></param>
        /// <param name="SubCustomerId"></param>
        /// <param name="ErrorMessage"></param>
        /// <param name="context"></param>
        /// <param name="SuggestedUserName"></param>
        /// <returns></returns>
        public static SSOUserNameExistsResponse DoesSSOUserNameExists(string UserName, string MasterCustomerId, int SubCustomerId, ref string ErrorMessage, BusinessContext context, string SuggestedUserName = "")
        {
            _logger.Debug(context, "Executing CommonHelper.DoesSSOUserNameExists");

            GetSSOLoginManager(context);
            string MilerelCustomerId = MasterCustomerId + "|" + SubCustomerId;
            // SuggestedUserName is passed by reference to the manager, but it is a local copy of
            // the optional parameter, so any suggestion the manager writes is not returned to the
            // caller.
            return _SSOLoginManager.DoesSSOUserNameExists(UserName, MilerelCustomerId, ref ErrorMessage, ref SuggestedUserName);
        }

        /// <summary>
        /// Does User Exist
        /// </summary>
        /// <param name="UserName"></param>
        /// <param name="context"></param>
        /// <returns></returns>
        public static bool DoesUserExist(string UserName, BusinessContext context)
        {
            _logger.Debug(context, "Executing CommonHelper.DoesUserExist");

            GetSSOLoginManager(context);
            return _SSOLoginManager.DoesUserExist(UserName);
        }

        /// <summary>
        /// SSO Reset Password
        /// </summary>
        /// <param name="EmailAddress"></param>
        /// <param name="context"></param>
        /// <returns></returns>
        public static bool SSOResetPassword(string EmailAddress, BusinessContext context)
        {
            _logger.Debug(context, "Executing CommonHelper.SSOResetPassword");

            GetSSOLoginManager(context);
            // Forwards to the manager's reset method, which is spelled SSOResetPAssword on that
            // type.
            return _SSOLoginManager.SSOResetPAssword(EmailAddress);
        }

        /// <summary>
        /// SSO Reset Password By UserName
        /// </summary>
        /// <param name="EmailAddress"></param>
        /// <param name="UserName"></param>
        /// <param name="context"></param>
        /// <returns></returns>
        public static bool SSOResetPasswordByUserName(string EmailAddress,string UserName,BusinessContext context)
        {
            _logger.Debug(context, "Executing CommonHelper.SSOResetPasswordByUserName");

            GetSSOLoginManager(context);
            return _SSOLoginManager.SSOResetPAsswordByUserName(EmailAddress, UserName);
        }

        /// <summary>
        /// SSO Enable Disable Account
        /// </summary>
        /// <param name="UserName"></param>
        /// <param name="DisableFlagValue"></param>
        /// <param name="context"></param>
        /// <returns></returns>
        public static bool SSOEnableDisableAccount(string UserName, string DisableFlagValue, BusinessContext context)
        {
            _logger.Debug(context, "Executing CommonHelper.SSOEnableDisableAccount");

            GetSSOLoginManager(context);
            return _SSOLoginManager.SSOEnableDisableAccount(UserName, DisableFlagValue);
        }

        /// <summary>
        /// Vendor SSO Customer Identifier Set
        /// </summary>
        /// <param name="CustomerToken"></param>
        /// <param name="CustomerIdentifier"></param>
        /// <param name="context"></param>
        /// <returns></returns>
        public static bool VendorSSOCustomerIdentifierSet(string CustomerToken, string CustomerIdentifier, BusinessContext context)
        {
            _logger.Debug(context, "Executing CommonHelper.VendorSSOCustomerIdentifierSet");

            GetSSOLoginManager(context);
            return _SSOLoginManager.VendorSSOCustomerIdentifierSet(CustomerToken, CustomerIdentifier);
        }
        /// <summary>
        /// Set BO Property Value
        /// </summary>
        /// <param name="businessObject"></param>
        /// <param name="boPropertyName"></param>
        /// <param name="vmPropValue"></param>
        private static void SetBoPropertyValue(BusinessObject businessObject, string boPropertyName, object vmPropValue)
        {
            // The name is matched case-insensitively against stored value properties first, so
            // "status" finds "Status".
            var valueProperty = businessObject.Schema.ValueProperties.Cast<ValuePropertyInfo>()
                .Where(prop => string.Equals(prop.Name, boPropertyName, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault();

            if (valueProperty == null)
            {
                // Transient properties marked for serialization are the fallback, so view models
                // can also write to non-persisted fields.
                valueProperty = businessObject.Schema.TransientPropertiesForSerialization.Cast<ValuePropertyInfo>()
                    .Where(prop => string.Equals(prop.Name, boPropertyName, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault();
            }

            if (valueProperty != null)
            {
                // The value is set through the business object's schema-aware setter with the Copy
                // propagation flag.
                businessObject.SetPropertyValue(valueProperty, vmPropValue, ValuePropogationFlags.Copy);
            }
            else
            {
                _logger.Error(businessObject.BusinessContext, $"ERROR : CommonHelper.UpdateBusinessObject : Unable to find the ApiMap property : {boPropertyName} in BO property list");
                throw new PropertyNotFoundException(
                   $"CommonHelper.UpdateBusinessObject : Unable to find the ApiMap property : {boPropertyName} in BO property list");
            }
        }

        /// <summary>
        /// Get Field Value
        /// </summary>
        /// <param name="instance"></param>
        /// <param name="fieldName"></param>
        /// <returns></returns>
        public static string GetFieldValue(object instance, string fieldName)
        {
            // Reads a field by name, whether instance or static, public or not. This is how the
            // ApiMap attribute's objType, path and showDescription values are read without
            // depending on their declared accessibility.
            var field = instance.GetType().GetField(fieldName, BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic);
            // A missing field gives null, which callers treat as "not set" (not equal to ""),
            // while an existing field is returned as its ToString text.
            return field == null ? null : field.GetValue(instance).ToString();
        }

        /// <summary>
        /// Get API Attributes
        /// </summary>
        /// <param name="businessObject"></param>
        /// <param name="boProp"></param>
        /// <returns></returns>
        public static Hashtable GetApiAttributes(BusinessObject businessObject, API.Core.PropertyInfo boProp)
        {
            // The case-insensitive table lets client code read "isrequired" or "IsRequired" alike.
            // A property counts as required when either the schema says so or the business object
            // marks it required at run time.
            var ht = new Hashtable(StringComparer.OrdinalIgnoreCase) { 
                { "IsRequired", boProp.IsRequired || businessObject.get_IsPropertyRequired(boProp.Name) },
                { "Caption", boProp.Caption} };
            // ReadOnly is the object's current run-time state for this property; the insert and
            // update flags below come from the schema.
            ht.Add("ReadOnly", businessObject.get_ReadOnly(boProp.Name));
            // Insert and update read-only flags are added only when the schema defines them, so
            // consumers must allow these keys to be absent.
            if (boProp.IsReadOnly != null)
            {
                ht.Add("ReadOnlyOnInsert", boProp.IsReadOnly.OnInsert);
                ht.Add("ReadOnlyOnUpdate", boProp.IsReadOnly.OnUpdate);
            }

            // Each optional constraint is added only when the schema supplies a non-null value, so
            // the table holds only the constraints that exist for this property.
            if (boProp.GetPropValue("MaxLength") != null)
            {
                ht.Add("MaxLength", boProp.GetPropValue("MaxLength"));
            }

            if (boProp.GetPropValue("MinLength") != null)
            {
                ht.Add("MinLength", boProp.GetPropValue("MinLength"));
            }

            if (boProp.GetPropValue("MaxValue") != null)
            {
                ht.Add("MaxValue", boProp.GetPropValue("MaxValue"));
            }
            if (boProp.GetPropValue("MinValue") != null)
            {
                ht.Add("MinValue", boProp.GetPropValue("MinValue"));
            }
            if (boProp.GetPropValue("DefaultValue") != null)
            {
                ht.Add("DefaultValue", boProp.GetPropValue("DefaultValue"));
            }
            if (boProp.GetPropValue("PaddingCharacter") != null)
            {
                ht.Add("PaddingCharacter", boProp.GetPropValue("PaddingCharacter"));
            }
            if (boProp.GetPropValue("PaddingDirection") != null)
            {
                ht.Add("PaddingDirection", boProp.GetPropValue("PaddingDirection"));
            }
            if (boProp.GetPropValue("PaddingPrefix") != null)
            {
                ht.Add("PaddingPrefix", boProp.GetPropValue("PaddingPrefix"));
            }
            if (boProp.GetPropValue("ValidationExpression") != null)
            {
                ht.Add("ValidationExpression", boProp.GetPropValue("ValidationExpression"));
            }

            return ht;
        }

        /// <summary>
        /// Get API Property Name
        /// </summary>
        /// <param name="mapPath"></param>
        /// <returns></returns>
        public static string GetApiPropertyName(string mapPath)
        {
            // Returns the text after the last dot, for example "Current.Status" gives "Status"; a
            // path with no dot is returned whole.
            string[] elements = mapPath.Split('.');
            int last = elements.Length - 1;
            return elements[last];
        }

        /// <summary>
        /// Get API List Property
        /// </summary>
        /// <param name="boItem"></param>
        /// <param name="propertyName"></param>
        /// <returns></returns>
        private static BusinessObjectCollection GetApiListProperty(BusinessObject boItem, string propertyName)
        {
            BusinessObjectCollection rval = null;

            String[] propName;

            BusinessObject tempBo = null;

            tempBo = boItem;

            //Path.<collection>.<prop>
            propName = propertyName.Split(char.Parse("."));
            if (propName.Length != 0)
            {
                // Walks every segment except the last, for example only "Current" in
                // "Current.Status". Each step must be a CLR property of the current object and
                // hold a BusinessObject.
                for (int i = 0; i <= propName.Length - 2; i++)
                {
                    // A missing segment is treated as a configuration error and thrown, unlike
                    // GetRelationalBusinessObjectFromListPropertyFullPath, which skips it.
                    if (tempBo.GetType().GetProperty(propName[i]) == null)
                    {
                       _logger.Error(boItem.BusinessContext, $"ERROR : CommonHelper.GetApiListProperty : Unable to find the ApiMap property : {propName[i]} in BO property list");
                        throw new PropertyNotFoundException(
                       $"CommonHelper.GetApiListProperty : Unable to find the ApiMap property : {propName[i]} in BO property list");
                    }
                    // The cast assumes each intermediate property holds a business object; a value
                    // of another type throws InvalidCastException.
                    tempBo = (BusinessObject)tempBo.GetPropertyValue(propName[i]);

                    // A null link ends the walk; the method then returns null rather than
                    // throwing.
                    if (tempBo == null)
                    {
                        break;
                    }
                }
            }

            // The result is the collection that contains the reached object, not the object
            // itself, so callers index into it.
            rval = tempBo != null ? tempBo.Container : null;
            return rval;
        }
        /// <summary>
        /// Returns DataTable with Column and Rows Data
        /// </summary>
        /// <param name="fields"></param>
        /// <param name="collection"></param>
        /// <param name="formValues"></param>
        /// <param name="addRecords"></param>
        /// <returns></returns>
        public static DataTable GetCrudDataTable(string[] fields, BusinessObjectCollection collection, Dictionary<string, string> formValues, bool addRecords)
        {
            // Builds the column set from the requested fields and fills rows only when addRecords
            // is true. With addRecords false it gives an empty table whose schema a grid can bind
            // to.
            var dt = new DataTable("CRUDDT");
            foreach (var field in fields)
            {
                // The first item able to resolve the field fixes the column type. Items whose
                // relation along a dotted path is null are skipped. An empty collection yields no
                // field columns at all.
                var propTuple = collection
                    .Select(item => CommonHelper.GetPropertyInfo(field, item, collection))
                    .FirstOrDefault(tuple => tuple != null);

                if (propTuple != null)
                {
                    var columnName = propTuple.Item1;
                    var pInfo = propTuple.Item2;
                    var boItem = propTuple.Item3;

                    if (pInfo != null)
                    {
                        // Column names are the fields with dots replaced by underscores. Fields
                        // must be distinct, since DataTable rejects a second column of the same
                        // name.
                        dt.Columns.Add(columnName, pInfo.Type);
                        // A code-type property gets a second "_Code" column: AddDataRows puts the
                        // description in the main column and the raw code in this one.
                        if (pInfo.PropertyType == PropertyTypeEnum.Code)
                        {
                            dt.Columns.Add(columnName + "_Code", pInfo.Type);
                        }
                    }
                    else if (!dt.Columns.Contains(columnName))
                    {
                        dt.Columns.Add(columnName, typeof(string));
                    }
                }
            }
            // The ObjectID column is added unless a requested field already produced a column with
            // that name.
            if (!dt.Columns.Contains(ObjectIdColumn))
            {
                dt.Columns.Add(ObjectIdColumn, typeof(string));
            }
            if (addRecords) 
                AddDataRows(dt, fields, collection);
            return dt;
        }
        /// <summary>
        /// Add DataRows in DataTable
        /// </summary>
        /// <param name="dt"></param>
        /// <param name="fields"></param>
        /// <param name="collection"></param>
        private static void AddDataRows(DataTable dt, string[] fields, List<BusinessObject> collection)
        {
            // One row per item in collection order. Fields that cannot be resolved for a given
            // item stay DBNull in that row.
            foreach (var item in collection)
            {
                var row = dt.NewRow();
                foreach (var field in fields)
                {
                    // Fields are resolved again for each item, because a dotted path can reach a
                    // different related object, or none, for each row.
                    var propTuple = GetPropertyInfo(field, item, item.Container);
                    if (propTuple != null)
                    {
                        var columnName = propTuple.Item1;
                        var pInfo = propTuple.Item2;
                        var boItem = propTuple.Item3;

                        // Code properties store their description under the plain column name and
                        // the underlying code under the "_Code" column created in
                        // GetCrudDataTable.
                        if (pInfo.PropertyType == PropertyTypeEnum.Code)
                        {
                            row.SetField<string>(columnName, boItem.GetCodeDetail(pInfo.Name).Description);
                            row.SetField<object>(columnName + "_Code", boItem.GetPropertyValue(pInfo.Name));
                        }
                        else
                        {
                            row.SetField<object>(columnName, boItem.GetPropertyValue(pInfo.Name));
                        }
                    }
                }
                // UniqueKey links the row back to its business object for later edits.
                row.SetField<string>(ObjectIdColumn, item.UniqueKey);
                dt.Rows.Add(row);
            }
        }

        /// <summary>
        /// Get Property Information
        /// </summary>
        /// <param name="field"></param>
        /// <param name="item"></param>
        /// <param name="collection"></param>
        /// <returns></returns>
        public static Tuple<string, Milerel.API.Core.PropertyInfo, BusinessObject> 
            GetPropertyInfo(string field, BusinessObject item, BusinessObjectCollection collection)
        {
            API.Core.PropertyInfo pInfo = null;
            BusinessObject boItem = item;
            // The column name is the field with dots turned into underscores, for example
            // "Address.City" becomes "Address_City".
            string columnName = field.Replace('.', '_');
            // Dotted fields are resolved on the related object reached from this item. When item
            // is null, the flattened name is looked up in the collection schema instead.
            if (field.Contains(".") && boItem != null)
            {
                var elements = GetRelationalBusinessObjectFromListPropertyFullPath(field, item);
                boItem = elements.Item1;
                string propertyName = elements.Item2;
                if (!String.IsNullOrEmpty(propertyName) && boItem?.Schema[propertyName] != null)
                {
                    pInfo = boItem.Schema[propertyName];
                }
            }
            else if (collection.Schema[columnName] != null)
            {
                // Plain fields are looked up in the collection's shared schema, so the result does
                // not depend on the individual item.
                pInfo = collection.Schema[columnName];
            }
        
            // Null means the field has no schema entry for this item. Otherwise the tuple carries
            // the column name, the schema property and the object to read the value from.
            return pInfo != null ? new Tuple<string, API.Core.PropertyInfo, BusinessObject>(columnName, pInfo, boItem) : null;
        }

        /// <summary>
        /// Get Relation Business Object From List Property FUll Path
        /// </summary>
        /// <param name="field"></param>
        /// <param name="item"></param>
        /// <returns></returns>
        private static Tuple<BusinessObject, string> 
            GetRelationalBusinessObjectFromListPropertyFullPath(string field, BusinessObject item)
        {
            BusinessObject childItem = null;
            string lastPropInPath = "";
            // A null field gives no elements, and the method returns a null object with an empty
            // property name.
            string[] elements = field?.Split('.');
            if (elements?.Length > 0)
            {
                childItem = item;
                lastPropInPath = elements[elements.Length - 1];
                // Walks every segment but the last; for "Address.City" only "Address" is followed
                // and "City" is returned as the property name.
                for (int i = 0; i <= elements.Length - 2; i++)
                {
                    // A segment that is not a CLR property is skipped and the walk goes on from
                    // the same object, so a misspelt segment does not throw here.
                    if (childItem.GetType().GetProperty(elements[i]) != null)
                    {
                        childItem = (BusinessObject)childItem.GetPropertyValue(elements[i]);
                        if (childItem == null)
                        {
                            // A null relation stops the walk and yields a null object.
                            // GetPropertyInfo then treats the field as unresolved for this item.
                            break;
                        }
                    }
                }
            }

            // The pair is the last object reached and the final segment, which the caller looks up
            // in that object's schema.
            return new Tuple<BusinessObject, string>(childItem, lastPropInPath);
        }
    }
}
