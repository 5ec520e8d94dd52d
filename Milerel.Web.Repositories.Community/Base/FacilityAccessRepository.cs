/*
 * Builds the facility-access screens' view models for the signed-in user: a home list of recent
 * lookups, the latest visit for one customer, and a full access summary. The summary path runs a
 * stored procedure, or takes a one-time DataSet waiting in session, and maps its numbered result
 * tables onto the model. It then writes a recent-item entry in the "FacilityAccess" category as
 * "label|STATUS" keyed by "master | sub". The home path reads those same entries back and splits
 * them. User, org and org-unit ids come from the current HTTP request, so every method needs a
 * live request context.
 */
namespace Milerel.Web.Repositories.Community.Base
{
    using Milerel.Web.Models.Community.FacilityAccess;
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Web;
    using Milerel.Web.Common.Models;
    using Milerel.Web.Controllers.Core;
    using Milerel.Logging;
    using Milerel.Web.Repositories.Community.Interfaces;
    using Milerel.Web.Repositories.Shared.Interfaces;
    using Milerel.Web.Repositories.Shared;
    using Milerel.API.Core;
    using Milerel.Web.Models.Shared.Search;
    using Milerel.Web.Models.Shared.Persona;
    using Milerel.BusinessHelper;
    using Milerel.Web.Common;
    using System.Text.RegularExpressions;
    using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
    using Milerel.API.Generated.CommunityInfo;
    using System.Data;
    using Milerel.API.Generated.CustomerInfo;
    using TIMSS.SqlObjects;
    using Milerel.API.Generated.GlobalDataCacheInfo;
    using Milerel.API.Community.OrderInfo;
    using Milerel.CacheStore.Proxy;
    using CachedApplicationParameter = Milerel.CacheStore.Proxy.CachedApplicationParameter;
    using Utils = Milerel.Web.Common.Utils;

    /// <summary>
    /// Each instance creates its own helper repositories at construction. View-model state is kept
    /// in session under keys built from the inherited SessionKey.
    /// </summary>
    public class FacilityAccessRepository : BaseControllerRepository, IFacilityAccessRepository
    {
        Logger _logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// GetPersonaModels forwards its call to this instance.
        /// </summary>
        private ISharedRepository sharedRepository = new SharedRepository();
        /// <summary>
        /// GetSearchBoxViewModel hands its work to this instance, unchanged.
        /// </summary>
        private IFacilityAccessSearchRepository searchRepository = new FacilityAccessSearchRepository();
        private IChooserRepository chooserRepostiory = new ChooserRepository();

        #region Public Methods
        /// <summary>
        /// Read from HttpContext.Current on every access, so it throws outside a web request. It is
        /// not cached per instance.
        /// </summary>
        public string ORGID
        {
            get { return HttpContext.Current.User.Identity.GetOrgId(); }
        }
        public string ORGUNITID
        {
            get { return HttpContext.Current.User.Identity.GetOrgUnitId(); }
        }

        /// <summary>
        /// Used as both the business-context user and the stored procedure's app user.
        /// </summary>
        public string UserID
        {
            get
            {
                return HttpContext.Current.User.Identity.GetUserId();
            }
        }

        /// <summary>
        /// Gets the HomeViewModel class
        /// </summary>
        /// <param name="vmPath">The path to where the View Model is in the VM tree</param>
        /// <param name="persistState">Flag to say if the state of the View Model should be saved during requests.  True == yes, False == no.  False need all calls below.
        /// <param name="contextData">The name of the context data section, ex: ChooseSignUpOption</param>
        /// <returns>The View Model</returns>
        public HomeViewModel GetHomeViewModel(string vmPath, bool persistState, HomeViewModel contextData)
        {
            // The key is SessionKey plus "." plus the guid. FacilityAccessDetail builds its key
            // without the dot, so the two never share an entry.
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            HomeViewModel model = null;

            // get the saved state of the vm
            if (persistState)
                model = State.Session.Get<HomeViewModel>(sessionKey);

            // A fresh model is made when persistence is off or nothing was stored yet; only the
            // guid is carried over from the caller's data.
            if (model == null)
            {
                model = new HomeViewModel();
                model.ViewModelGuid = contextData.ViewModelGuid;
            }
            // The recent list is rebuilt on every call, even for a model restored from session, so
            // a stored list is always replaced with current history.
            model.RecentFacilityAccess = new List<RecentFacilityAccess>();
            // Reads the category that FacilityAccessDetail writes to, so entries here are the
            // results of earlier summary lookups.
            var orderHistory = RecentItemHistory.GetRecentItemsForUser(
                new BusinessContext(UserID, ORGID, ORGUNITID),
                UserID, ORGID, ORGUNITID, "FacilityAccess");
            // Newest first, and the loop stops once ten entries are added, so at most ten are
            // shown.
            foreach (var historyItem in orderHistory.OrderByDescending(ih => ih.LastAccessTimestamp))
            {
                if (model.RecentFacilityAccess.Count >= 10)
                {
                    break;
                }
                RecentFacilityAccess recentFacilityAccess = new RecentFacilityAccess();
                // UserId gets the whole unique key, for example "000123 | 0", not a split part.
                recentFacilityAccess.UserId = historyItem.UniqueKey;
                // Descriptions are saved as "label|STATUS". The regex splits on the pipe and trims
                // the spaces around it, so "Smith, John|GRANTED" gives LabelName "Smith, John" and
                // Access true. Any other status, such as "DENIED", gives false. Without a pipe,
                // Access keeps its default.
                if (historyItem.Description.Contains("|"))
                {
                    recentFacilityAccess.LabelName = Regex.Split(historyItem.Description, "[ ]*\\|[ ]*")[0];
                    recentFacilityAccess.Access = (Regex.Split(historyItem.Description, "[ ]*\\|[ ]*")[1] == "GRANTED") ? true : false;
                }
                else
                    recentFacilityAccess.LabelName = historyItem.Description;
                // Keys are saved as "master | sub", so "000123 | 0" gives MasterCustomerId
                // "000123" and SubCustomerId "0". Without a pipe, both ids stay unset.
                if (historyItem.UniqueKey.Contains("|"))
                {
                    recentFacilityAccess.SubCustomerId = Regex.Split(historyItem.UniqueKey, "[ ]*\\|[ ]*")[1];
                    recentFacilityAccess.MasterCustomerId = Regex.Split(historyItem.UniqueKey, "[ ]*\\|[ ]*")[0];
                }
                // Only the time of day is kept, in the current culture's short format; the date
                // part is dropped.
                recentFacilityAccess.RecentDate = historyItem.LastAccessTimestamp.ToShortTimeString();
                model.RecentFacilityAccess.Add(recentFacilityAccess);
            }
            // Turns a hyphenated path into dotted form, for example "a-b-c" becomes "a.b.c".
            model.VmPath = vmPath.Replace("-", ".");

            // save the state of the vm
            if (persistState)
                State.Session.Set(sessionKey, model);

            return model;
        }





        /// <summary>
        /// Gets the DetailViewModel class
        /// </summary>
        /// <param name="vmPath">The path to where the View Model is in the VM tree</param>
        /// <param name="persistState">Flag to say if the state of the View Model should be saved during requests.  True == yes, False == no.  False need all calls below.
        /// <param name="contextData">The name of the context data section, ex: ChooseSignUpOption</param>
        /// <returns>The View Model</returns> 
        public DetailViewModel GetDetailViewModel(string vmPath, bool persistState, DetailViewModel contextData)
        {
            // Same key format as GetHomeViewModel, so different view-model types with the same
            // guid would use the same session key.
            string sessionKey = SessionKey + "." + contextData.ViewModelGuid;
            DetailViewModel model = null;
            // get the saved state of the vm
            if (persistState)
                model = State.Session.Get<DetailViewModel>(sessionKey);

            // The visit query runs only when no stored model is found. A restored model keeps the
            // visit data it was first given for that guid.
            if (model == null)
            {
                model = new DetailViewModel();
                model.ViewModelGuid = contextData.ViewModelGuid;
                // This context uses the Utils values rather than this class's ORGID, ORGUNITID and
                // UserID properties.
                BusinessContext context = new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId);
                // Read-only collection of visit records, narrowed to one customer by the master
                // and sub id filters below.
                var facilityVisitsHistory = Global.GetCollectionReadOnly(context, TIMSS.Enumerations.NamespaceEnum.CommunityInfo, "DRATATIXFacilityVisits");
                facilityVisitsHistory.Filter.Add("MasterCustomerId", contextData.MasterCustomerId);
                facilityVisitsHistory.Filter.Add("SubCustomerId", contextData.SubCustomerId);
                // Sorting by date and then time, both descending, makes First() the latest visit.
                facilityVisitsHistory.SortProperties.Add("DRATATIXDate", TIMSS.Enumerations.SortDirection.Descending);
                facilityVisitsHistory.SortProperties.Add("DRATATIXTime", TIMSS.Enumerations.SortDirection.Descending);
                facilityVisitsHistory.Fill();

                // With no visits, the model keeps only its guid and path, and the detail fields
                // stay unset.
                if (facilityVisitsHistory.Count > 0)
                {
                    DRATATIXFacilityVisit latestFacilityVisit = (DRATATIXFacilityVisit)facilityVisitsHistory.First();
                    // A bool rendered as text, "True" or "False".
                    model.Access = latestFacilityVisit.DRATATIXAccessAllowed.ToString();
                    
                    // DRATATIXTime is stored as text; a value such as "14:30:00" is added to the visit
                    // date. TimeSpan.Parse throws on text it cannot read.
                    model.AccessDateTime = latestFacilityVisit.DRATATIXDate.Add(TimeSpan.Parse(latestFacilityVisit.DRATATIXTime)).ToString();
                    model.MasterCustomerId = latestFacilityVisit.MasterCustomerId;
                    // The sub id is numeric in the record and stored as a string in the model.
                    model.SubCustomerId = latestFacilityVisit.SubCustomerId.ToString();
                    model.Name = latestFacilityVisit.DRATATIXLastFirstName;
                    model.Branch = latestFacilityVisit.DRATATIXBranch;
                }
            }

            // Applied to restored and new models alike, on every call.
            model.VmPath = vmPath.Replace("-", ".");
            // save the state of the vm
            if (persistState)
                State.Session.Set(sessionKey, model);

            return model;
        }
        /// <summary>
        /// Gets the FacilityAccessSummaryModel class
        /// </summary>
        /// <param name="vmPath">The path to where the View Model is in the VM tree</param>
        /// <param name="persistState">Flag to say if the state of the View Model should be saved during requests.  True == yes, False == no.  False need all calls below.
        /// <param name="contextData">The name of the context data section, ex: ChooseSignUpOption</param>
        /// <returns>The View Model</returns>
        public FacilityAccessSummaryModel GetFacilityAccessSummaryModel(string vmPath, bool persistState, FacilityAccessSummaryModel contextData)
        {
            // Unlike the other getters, vmPath is stored as given, with no hyphen-to-dot change.
            // persistState plays no part, because FacilityAccessDetail always writes the model to
            // session.
            contextData.VmPath = vmPath;
            // Fills contextData in place; the same instance is returned to the caller.
            FacilityAccessDetail(contextData);
            return contextData;
        }


        /// <summary>
        /// Gets the SearchProperty class
        /// </summary>
        /// <param name="propertyName"></param>
        /// <param name="caption"></param>
        /// <param name="queryOperator"></param>
        /// <param name="useInQuery"></param>
        /// <param name="showInQuery"></param>
        /// <param name="showInResults"></param>
        /// <param name="sortOrder"></param>
        /// <param name="sortDirection"></param>
        /// <param name="searchValue"></param>
        /// <returns></returns>
        private SearchProperty GetSearchProperty(string propertyName, string caption, TIMSS.Enumerations.QueryOperatorEnum queryOperator, bool useInQuery, bool showInQuery, bool showInResults, int sortOrder, TIMSS.Enumerations.SortDirection sortDirection, string searchValue)
        {
            // Copies each argument straight into the matching property, with no defaults or
            // checks.
            SearchProperty property = new SearchProperty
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
            return property;
        }


        /// <summary>
        /// Gets the BaseSearchVM class
        /// </summary>
        public BaseSearchVM GetSearchBoxViewModel(string vmPath, bool persistState)
        {
            // Hands the call to the search repository, unchanged.
            return searchRepository.GetSearchBoxViewModel(vmPath, persistState);
        }

        /// <summary>
        /// Get the models for the available personas
        /// </summary>
        /// <param name="vmPath"></param>
        /// <param name="persistState"></param>
        /// <param name="contextData"></param>
        /// <param name="moduleName"></param>
        /// <returns></returns>
        public PersonaModelContainer GetPersonaModels(string vmPath, bool persistState, Milerel.Web.Models.Community.FacilityAccess.Contexts.ModuleContext contextData, string moduleName)
        {
            // contextData and persistState are not passed on. Personas are resolved from the
            // logged-in user, the current org and org unit, and the default persona.
            return sharedRepository.GetPersonaModels(vmPath, persistState, Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, Utils.DefaultPersona, moduleName);
        }
        /// <summary>
        /// method to create the individual customer object from the ind cust collection using the ggiven i/p and o/p parameters.
        /// </summary>
        /// <param name="MasterCustomerId">i/p parameter</param>
        /// <param name="SubCustomerId">i/p parameter</param>
        /// <param name="userId">i/p parameter</param>
        /// <param name="orgID">i/p parameter</param>
        /// <param name="orgUnitId">i/p parameter</param>
        /// <returns>individual customer object with the given I/P parameters.</returns>
        public IndividualCustomer getIndividualCustomer(string MasterCustomerId, int SubCustomerId, string userId, string orgID, string orgUnitId)
        {
            // Loads the editable customer collection under the given user and org, not the
            // request's identity.
            IndividualCustomers individualCustomers = (IndividualCustomers)Global.GetCollection(new BusinessContext(userId, orgID, orgUnitId), TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "IndividualCustomers");
            if (individualCustomers != null)
            {
                individualCustomers.Filter.Add("MasterCustomerId", MasterCustomerId);
                // The numeric sub id is filtered as text.
                individualCustomers.Filter.Add("SubCustomerId", SubCustomerId.ToString());
                individualCustomers.Fill();
                // Returns the first match. Null is returned when the collection is null or no
                // customer matches.
                if (individualCustomers.Count > 0)
                {
                    return individualCustomers[0];
                }
            }
            return null;
        }
        /// <summary>
        /// method to get the Facility Access Details
        /// </summary>
        /// <param name="contextData">i/p parameter</param>
        private void FacilityAccessDetail(FacilityAccessSummaryModel contextData)
        {
            DataSet dsResults = null;
            DataRow[] foundRows = null;
            string htmlLabel = string.Empty;
            DateTime memberSince = DateTime.MinValue;
            long imageId = 0;
            string sessionKey = SessionKey + contextData.ViewModelGuid;
            // A per-customer key, for example SessionKey + "FACILITY_SINGLE_000123_0", where
            // another part of the program can leave a ready DataSet.
            string sessionKeyForFacilityDetail = SessionKey + "FACILITY_SINGLE_" + contextData.MasterCustomerId + "_" + contextData.SubCustomerId.ToString();
            string labelName = string.Empty;

            FacilityAccessSummaryModel tempModel = State.Session.Get<FacilityAccessSummaryModel>(sessionKey);
            long lngQueryResultsLimit = 0;

            // The default is 2000 ms. The parameter is read in seconds, so a value of 5 gives
            // 5000. Zero or negative values keep 2000.
            contextData.ResetSearchScreenTimeInterval = 2000;
            lngQueryResultsLimit = CachedApplicationParameter.GetParameterValue<long>("CUS", "USR_RESET_SEARCH_SCREEN");
            if (lngQueryResultsLimit > 0)
            {
                contextData.ResetSearchScreenTimeInterval = lngQueryResultsLimit * 1000;
            }

            // A waiting DataSet is used once and removed, so the next call for the same customer
            // runs the stored procedure. A stored set with no tables also triggers the procedure,
            // but its key is left in place.
            dsResults = State.Session.Get<DataSet>(sessionKeyForFacilityDetail);
            if (dsResults == null || dsResults.Tables.Count == 0)
            {
                dsResults = ExecuteFacilityAccessSP(contextData);
            }
            else
            {
                State.Session.Remove(sessionKeyForFacilityDetail);
            }
            
            // When there are no results, nothing is mapped and AccessStatus keeps its incoming
            // value. The history entry and session save below still run.
            if (dsResults != null && dsResults.Tables.Count > 0)
            {
                //Store results into Member Model
                //For display Details
                if (dsResults.Tables.Count > 1 && dsResults.Tables[1].Rows.Count > 0 && Convert.ToString(dsResults.Tables[0].Rows[0][0]).Equals("DETAIL", StringComparison.CurrentCultureIgnoreCase))
                {
                    //Row 1 : Bind information to this constituent details
                    foundRows = dsResults.Tables[1].Select();
                    // Select() with no filter returns every row, but only the first row is read.
                    if (foundRows != null && foundRows.Count() > 0)
                    {
                        contextData.LastVisit = foundRows[0]["LAST_VISIT"]?.ToString();
                        // A null database value becomes 0; other values are converted to a 16-bit
                        // integer.
                        contextData.VisitsLastMonth = foundRows[0]["VISIT_LAST_MONTH"] == DBNull.Value ? 0 : Convert.ToInt16(foundRows[0]["VISIT_LAST_MONTH"]);
                        contextData.VisitsThisMonth = foundRows[0]["VISIT_THIS_MONTH"] == DBNull.Value ? 0 : Convert.ToInt16(foundRows[0]["VISIT_THIS_MONTH"]);
                        contextData.Utilization = foundRows[0]["UTILIZATION"]?.ToString();
                        // True only for "Y" or "y"; null and any other value give false.
                        contextData.IsTowelService = foundRows[0]["TOWEL_SERVICE"] == DBNull.Value ? false : string.Equals(Convert.ToString(foundRows[0]["TOWEL_SERVICE"]), "Y", StringComparison.OrdinalIgnoreCase);
                        // This status later becomes the second half of the history description
                        // that GetHomeViewModel parses.
                        contextData.AccessStatus = foundRows[0]["STATUS"]?.ToString();
                        contextData.Membership = foundRows[0]["MEMEBERSHIP_PRODUCT_SHORT_NAME"]?.ToString();

                        // MemberSince is set only for a non-blank value; a null or blank value
                        // clears it.
                        if (foundRows[0]["MEMEBERSHIP_SINCE"] != DBNull.Value && !string.IsNullOrWhiteSpace(Convert.ToString(foundRows[0]["MEMEBERSHIP_SINCE"])))
                        {
                            memberSince = Convert.ToDateTime(foundRows[0]["MEMEBERSHIP_SINCE"]);
                            // DateTime.MinValue shows as an empty string rather than a date.
                            contextData.MemberSince = memberSince != DateTime.MinValue ? memberSince.ToShortDateString() : string.Empty;
                            contextData.LastVisit = foundRows[0]["LAST_VISIT"]?.ToString();
                        }
                        else
                        {
                            contextData.MemberSince = string.Empty;
                        }
                    }

                    //Row 5: Constituent Data
                    if (dsResults.Tables.Count > 4 && dsResults.Tables[4].Rows.Count > 0)
                    {
                        // Table 4 holds constituent data. Only its first row is used.
                        foundRows = null;
                        foundRows = dsResults.Tables[4].Select();
                        if (foundRows != null && foundRows.Count() > 0)
                        {
                            contextData.Age = foundRows[0]["AGE"]?.ToString();
                            contextData.Gender = foundRows[0]["GENDER_DESCR"]?.ToString();
                            contextData.NickName = foundRows[0]["NICKNAME"]?.ToString();
                            contextData.ConstituentName = foundRows[0]["FIRST_LAST_NAME"]?.ToString();
                            // The id from the results replaces the caller's id. The history key is
                            // then built from it.
                            contextData.MasterCustomerId = foundRows[0]["MASTER_CUSTOMER_ID"]?.ToString();
                            contextData.AlertMessage = foundRows[0]["CUSTOMER_ALERT_MESSAGE"]?.ToString();

                            // ImageUrl is set only when an image id is present; otherwise it keeps
                            // its incoming value.
                            if (foundRows[0]["IMAGE_ID"] != DBNull.Value)
                            {
                                imageId = Convert.ToInt64(foundRows[0]["IMAGE_ID"]);
                                contextData.ImageUrl = Utils.GetImageUrl(imageId, foundRows[0]["RECORD_TYPE"]?.ToString());
                            }
                            // This label becomes the first half of the history description.
                            labelName = foundRows[0]["LABEL_NAME"]?.ToString();
                        }
                    }
                    // An empty table 4 clears these fields, including MasterCustomerId, so the
                    // history key then starts with an empty id. When table 4 is absent, the
                    // incoming values remain.
                    if (dsResults.Tables.Count > 4 && dsResults.Tables[4].Rows.Count == 0)
                    {
                        contextData.Age = string.Empty;
                        contextData.Gender = string.Empty;
                        contextData.NickName = string.Empty;
                        contextData.ConstituentName = string.Empty;
                        contextData.MasterCustomerId = string.Empty;
                        contextData.AlertMessage = string.Empty;
                    }

                    //Row 3: Bind Demographics
                    contextData.FacilityDemographicsListItems = new List<FacilityDemographics>();
                    if (dsResults.Tables.Count > 2 && dsResults.Tables[2].Rows.Count > 0)
                    {
                        // Each row of table 2 becomes one demographic item. Column names contain
                        // spaces. A null, blank or DateTime.MinValue expiry gives an empty string.
                        contextData.FacilityDemographicsListItems = (from oRow in dsResults.Tables[2].Rows.Cast<DataRow>()
                                                                     let oDemographics = oRow
                                                                     select new FacilityDemographics()
                                                                     {
                                                                         DemographicCode = oDemographics["Demographic Code"]?.ToString(),
                                                                         DemographicSubCode = oDemographics["Sub Code"]?.ToString(),
                                                                         ExpireDateString = (oDemographics["Expire Date"] != DBNull.Value
                                                                             && !string.IsNullOrWhiteSpace(Convert.ToString(oDemographics["Expire Date"]))
                                                                             && Convert.ToDateTime(oDemographics["Expire Date"]) != DateTime.MinValue)
                                                                                ? Convert.ToDateTime(oDemographics["Expire Date"]).ToShortDateString()
                                                                                : string.Empty
                                                                     }).ToList();
                    }

                    //Row 4: Bind Membership Units
                    contextData.FacilityMembershipUnitListItems = new List<FacilityMembershipUnit>();
                    if (dsResults.Tables.Count > 3 && dsResults.Tables[3].Rows.Count > 0)
                    {
                        // Each row of table 3 becomes a family-unit member, with SubId converted
                        // to a 16-bit integer.
                        contextData.FacilityMembershipUnitListItems = (from oRow in dsResults.Tables[3].Rows.Cast<DataRow>()
                                                                       let oMembershipUnit = oRow
                                                                       select new FacilityMembershipUnit()
                                                                       {
                                                                           Name = oMembershipUnit["Name"]?.ToString(),
                                                                           Age = oMembershipUnit["Age"]?.ToString(),
                                                                           MasterCustomerId = oMembershipUnit["Id"]?.ToString(),
                                                                           SubCustomerId = Convert.ToInt16(oMembershipUnit["SubId"])
                                                                       }).ToList();
                    }
                }
                else
                {
                    // Reached when the marker is not "DETAIL" or table 1 is empty.
                    contextData.AccessStatus = "DENIED";
                }                
            }

            // The sound flag is true only for the parameter value "Y", in any case, and false when
            // no parameter is found. The history entry below is built as label plus "|" plus
            // status, for example "Smith, John|GRANTED", under the key "000123 | 0".
            contextData.EnableAccessSound = string.Equals(DRATATIXCachedApplicationParameter.GetCachedData(new BusinessContext(UserID, ORGID, ORGUNITID), ORGID, ORGUNITID, "USR", "USR_Y_FACILITY_ENABLE_SOUND")?.ParameterValue, "Y", StringComparison.InvariantCultureIgnoreCase);
            //Add results into recent results
            labelName = labelName + "|" + contextData.AccessStatus;
            //Save results into recent item history
            RecentItemHistory.SaveRecentItemsForUser(new BusinessContext(UserID, ORGID, ORGUNITID), "FacilityAccess", labelName, contextData.MasterCustomerId + " | " + contextData.SubCustomerId.ToString());

            // The key has no dot before the guid, so it does not collide with the keys built by
            // GetHomeViewModel and GetDetailViewModel.
            State.Session.Set(sessionKey, contextData);
        }

        /// <summary>
        /// method to execute stored procedure USR_USP_Y_GET_CUSTOMER_FACILITYACCESS_DETAILS
        /// </summary>
        /// <param name="contextData"></param>
        /// <returns></returns>
        private DataSet ExecuteFacilityAccessSP(FacilityAccessSummaryModel contextData)
        {
            StoredProcedureRequest request = null;
            DataSet dsResults = null;
            // Defaults are written back into contextData, so they also appear in the model saved
            // to session. A zero size becomes 2000, and an empty CompleteDetails becomes "Y".
            if (contextData.MaxQuerySize == 0)
            {
                contextData.MaxQuerySize = 2000;
            }

            if (string.IsNullOrEmpty(contextData.CompleteDetails))
            {
                contextData.CompleteDetails = "Y";
            }

            // All fifteen parameters are passed by name as inputs. Branch comes from Utils, and
            // org and user come from the request properties.
            request = new StoredProcedureRequest("USR_USP_Y_GET_CUSTOMER_FACILITYACCESS_DETAILS");
            request.InvocationParameters.Add(new StoredProcedureParameterItem("ip_MASTER_CUSTOMER_ID", contextData.MasterCustomerId, ParameterDirection.Input));
            request.InvocationParameters.Add(new StoredProcedureParameterItem("ip_SUB_CUSTOMER_ID", contextData.SubCustomerId, ParameterDirection.Input));
            request.InvocationParameters.Add(new StoredProcedureParameterItem("ip_BRANCH", Utils.CurrentBranchId, ParameterDirection.Input));
            request.InvocationParameters.Add(new StoredProcedureParameterItem("ip_APP_USER", this.UserID, ParameterDirection.Input));
            request.InvocationParameters.Add(new StoredProcedureParameterItem("ip_COMPLETE_DETAILS", contextData.CompleteDetails, ParameterDirection.Input));
            request.InvocationParameters.Add(new StoredProcedureParameterItem("ip_DEFAULT_MAX_QUERY_SIZE", contextData.MaxQuerySize, ParameterDirection.Input));
            request.InvocationParameters.Add(new StoredProcedureParameterItem("ip_SearchName", contextData.SearchName, ParameterDirection.Input));
            request.InvocationParameters.Add(new StoredProcedureParameterItem("ip_FirstName", contextData.FirstName, ParameterDirection.Input));
            request.InvocationParameters.Add(new StoredProcedureParameterItem("ip_LastName", contextData.LastName, ParameterDirection.Input));
            request.InvocationParameters.Add(new StoredProcedureParameterItem("ip_PrimaryPhone", contextData.PrimaryPhone, ParameterDirection.Input));
            request.InvocationParameters.Add(new StoredProcedureParameterItem("ip_Segmentation", contextData.Segmentation, ParameterDirection.Input));
            request.InvocationParameters.Add(new StoredProcedureParameterItem("ip_OrgId", this.ORGID, ParameterDirection.Input));
            request.InvocationParameters.Add(new StoredProcedureParameterItem("ip_OrgUnitId", this.ORGUNITID, ParameterDirection.Input));
            request.InvocationParameters.Add(new StoredProcedureParameterItem("ip_SearchBranch", contextData.SearchBranch, ParameterDirection.Input));
            request.InvocationParameters.Add(new StoredProcedureParameterItem("ip_Mode", contextData.Mode, ParameterDirection.Input));

            // The result goes back as returned, possibly null, and FacilityAccessDetail checks it
            // for null and for zero tables.
            dsResults = CommunityOrderCommon.HelperObject.ExecuteStoredProcedure(new BusinessContext(this.UserID, this.ORGID, this.ORGUNITID), request);
            return dsResults;
        }
        #endregion
    }
}
