/*
 * Builds the view models for a report search page: a search box that offers report categories, and
 * a paged list of the reports found by a text and category search. GetSearchBoxViewModel and
 * GetSearchResultsViewModel cache their models in session under SessionKey plus a view-model path.
 * The results call also saves the search context, so GetSearchResultsViewModelMoreData can reload
 * it and ask for a bigger page. PopulateSearchResultsViewModel gets a search object from
 * ReportSearchGetData, sets query limits and paging, runs it, and maps each row, adding a preview
 * image path and a favorite report master id.
 */
using System.Collections.Generic;
using Milerel.Web.Common.Models;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Shared.Search;
using Milerel.API.Core;
using Milerel.API.Base.Lookups;
using Milerel.Web.Common;
using Milerel.API.Base;
using TIMSS.Enumerations;
using Milerel.API.Generated;
using GlobalDataCacheInfo = Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.ReportingInfo;
using SearchObject = Milerel.API.Core.SearchObject;
using Milerel.API.Community;
using Milerel.Logging;
using Milerel.Web.Models.Core;
using Milerel.CacheStore.Proxy;
using CodingExtensions = Milerel.Web.Common.CodingExtensions;
using Milerel.Web.Models.Shared.Search.Reporting;
using Milerel.Web.Repositories.Shared.Interfaces;
using Utils = Milerel.Web.Common.Utils;

namespace Milerel.Web.Repositories.Shared
{
    /// <summary>
    /// Repository for the report search box and its results, working in the business context of the
    /// logged-in user, organization and organization unit.
    /// </summary>
    public class ReportSearchRepository : BaseControllerRepository, IReportSearchRepository
    {
        private Logger _loggerObj = LogManager.GetCurrentClassLogger();

        #region Get Report Search ViewModel 

        /// <summary>
        /// Populate ReportingSearch viewmodel
        /// </summary>
        /// <param name="vmPath"></param>
        /// <param name="persistState"></param>
        /// <returns></returns>
        public ReportSearchVM GetSearchBoxViewModel(string vmPath, bool persistState)
        {
            ReportSearchVM viewModel = null;
            // With vmPath "Box" the key is SessionKey + ".Box", so each view-model path gets its
            // own session entry.
            string sessionKey = this.SessionKey + "." + vmPath;
            if (persistState)
            {
                //fetch from session if already populated
                viewModel = this.State.Session.Get<ReportSearchVM>(sessionKey);
            }
            // The model is still null when persistState is false or when nothing is stored yet, so
            // a fresh model is built in both cases.
            if (viewModel == null)
            {
                //Populate basic contextual information
                viewModel = new ReportSearchVM();
                viewModel.VmPath = vmPath;
                viewModel.MasterCustomerIdLength = CachedApplicationParameter.GetParameterValue<short>("CUS", "CUSTOMER_ID_LENGTH");

                Dictionary<string, object> parameterList = new Dictionary<string, object>();

                // The lookup gets an empty parameter dictionary and returns the report category
                // codes for the current user and organization.
                ICodeItemList listOfReportCategories = LookupManager.GetCodeList(new BusinessContext(Utils.LoggedInUserId,
                    Utils.CurrentOrgId, Utils.CurrentOrgUnitId), LookupEnums.LookupType.ProductFamily, "ReportCategoryCodeLookup", parameterList);

                // When the lookup returns null or no codes, the category list stays as constructed
                // and ReportCategory is left unset.
                if (listOfReportCategories != null && listOfReportCategories.CodeList.Count > 0)
                {
                    // A default code preselects the category, which ReportSearchGetData later
                    // passes as a query value, so the first search is already narrowed to it.
                    if (!string.IsNullOrEmpty(listOfReportCategories.DefaultCode))
                        viewModel.ReportCategory = listOfReportCategories.DefaultCode;
                    
                    foreach (ICodeItemEntry entry in listOfReportCategories.CodeList)
                    {
                        viewModel.ReportCategoryList.Add(new LookUpTypeViewModel
                        {
                            Code = entry.Code,
                            Desc = entry.Description
                        });
                    }
                }

                // The model is only stored when persistState is true, so without it every call
                // builds a new model and runs the lookup again.
                if (persistState)
                    this.State.Session.Set<ReportSearchVM>(sessionKey, viewModel);
            }
            return viewModel;
        }
        #endregion

        public SearchResults<ReportSearchResultVM> GetSearchResultsViewModel(string vmPath, bool persistState, ReportSearchVM searchContext, string searchVMPath)
        {
            string sessionKey = this.SessionKey + "." + vmPath;
            SearchResults<ReportSearchResultVM> viewModel = null;

            if (persistState)
                viewModel = this.State.Session.Get<SearchResults<ReportSearchResultVM>>(sessionKey);

            // A cached result is returned as it is, and the passed searchContext is then ignored.
            if (viewModel == null)
            {
                //Populate search results for to show search is in progress
                searchContext.SearchString = (searchContext.SearchString ?? string.Empty).Trim();
                viewModel = PopulateSearchResultsViewModel(searchContext);

                //Persist session info only if requested

                viewModel.VmPath = vmPath;
                if (persistState)
                    this.State.Session.Set<SearchResults<ReportSearchResultVM>>(sessionKey, viewModel);

                // The search context is stored whether or not persistState is set, because
                // GetSearchResultsViewModelMoreData reads it back from this key.
                this.State.Session.Set<ReportSearchVM>(this.SessionKey + "." + searchVMPath, searchContext);
            }

            return viewModel;
        }

        public SearchResults<ReportSearchResultVM> GetSearchResultsViewModelMoreData(string vmPath, bool persistState, string searchVMPath)
        {
            // Expects GetSearchResultsViewModel to have run first with the same searchVMPath,
            // because that call saved this context.
            ReportSearchVM searchContext = this.State.Session.Get<ReportSearchVM>(this.SessionKey + "." + searchVMPath);
            // The page number stays the same and the page only grows: with PageSize 20 and page 1,
            // the next search returns up to 40 rows.
            searchContext.PageSize += 20;
            // Removing the cached results makes GetSearchResultsViewModel run the search again;
            // without this the old, smaller page would be returned.
            if (persistState)
                this.State.Session.Remove(this.SessionKey + "." + vmPath);
            return GetSearchResultsViewModel(vmPath, persistState, searchContext, searchVMPath);
        }
        #region Populate Search Results View Model

        /// <summary>
        /// Populate search results viewmodel using recordset and search context populated in searchbox viewmodel
        /// </summary>
        /// <param name="searchContext"></param>
        /// <returns></returns>
        public virtual SearchResults<ReportSearchResultVM> PopulateSearchResultsViewModel(ReportSearchVM searchContext)
        {
            //Initialize
            SearchResults<ReportSearchResultVM> resultSearchVM = new SearchResults<ReportSearchResultVM>();
            resultSearchVM.SearchString = searchContext.SearchString;

            //Get search ooutput property list to be shown in results
            SearchObject searchObject = ReportSearchGetData(searchContext);

            // Any value under 999999999 turns on the warning limit, which leaves ErrorLimit as the
            // limit that matters; the ErrorLimit is also copied to the results for the view.
            searchObject.EnforceLimits = true;

            searchObject.WarningLimit = 999999999;
            searchObject.ErrorLimit = CachedApplicationParameter.GetParameterValue<int>("APP", "DEFAULT_MAX_QUERY_SIZE"); // Takes the APP parms for the query limit and if 0 resets it to the old# of 5000
            if (searchObject.ErrorLimit == 0)
            {
                searchObject.ErrorLimit = 5000;
            }

            searchObject.SetColumnNameToAPIProperties = false; //this will return the name same as column name which will be easy for jtable to return data.
            // A context with PageNumber 0 and PageSize 0 asks for page 1 with 20 rows.
            int currentPage = searchContext.PageNumber == 0 ? 1 : searchContext.PageNumber;
            int pageSize = searchContext.PageSize == 0 ? 20 : searchContext.PageSize;
            searchObject.PageNumber = currentPage;
            searchObject.RowsPerPage = pageSize;

            resultSearchVM.ErrorLimit = searchObject.ErrorLimit;
            searchObject.Search();

            //init collections
            List<ReportSearchResultVM> results = new List<ReportSearchResultVM>();

            //populate results
            if (searchObject.Results.Count > 0)
            {
                // Each row makes GetOnlineReportMasterId fill a collection, so the work grows with
                // the page size.
                for (int row = 0; row < searchObject.Results.Count; row++)
                {
                    // The keys read here match the captions given in ReportSearchGetData, and null
                    // values become empty strings.
                    string reportId = CodingExtensions.GetNullAsEmptyString(searchObject.Results[row]["ReportID"]);
                    var vm = new ReportSearchResultVM()
                    {
                        ReportID = reportId,
                        ReportDescription = CodingExtensions.GetNullAsEmptyString(searchObject.Results[row]["ReportDescription"]),
                        ReportCategory = CodingExtensions.GetNullAsEmptyString(searchObject.Results[row]["ReportCategory"]),
                        ReportPreviewImageUrl = GetReportPreviewImageUrl(reportId),
                        ReportHelperText = CodingExtensions.GetNullAsEmptyString(searchObject.Results[row]["ReportHelperText"]),
                        OnlineReportMasterId = GetOnlineReportMasterId(reportId)
                    };

                    results.Add(vm);
                }
            }
            resultSearchVM.Results = results;
            // The total counts every match across all pages, not just the rows mapped on this
            // page.
            resultSearchVM.SearchResultCount = searchObject.TotalRecordCount;
            return resultSearchVM;
        }
        #endregion

        #region private Methods

        /// <summary>
        /// Returns a currency format string built from a currency's symbol and precision, using the
        /// organization's currency when no code is given.
        /// </summary>
        public static string GetCurrencyFormat(string currencyCode = "")
        {
            var bizContext = new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId);
            if (string.IsNullOrEmpty(currencyCode))
            {
                // A null or empty code falls back to the currency of the current organization.
                currencyCode = GlobalDataCacheInfo.CachedApplicationOrganization.GetCachedData(bizContext, Utils.CurrentOrgId).CurrencyCode;
            }
            // Symbol and precision come from the same cached currency entry, looked up once for
            // each value.
            string currencySymbol = GlobalDataCacheInfo.CachedApplicationCurrency.GetCachedData(bizContext, currencyCode).CurrencySymbol;
            int currencyPrecision = GlobalDataCacheInfo.CachedApplicationCurrency.GetCachedData(bizContext, currencyCode).CurrencyPrecision;
            return TIMSS.Common.Functions.CurrencyFormat(currencySymbol, currencyPrecision);
        }

        private SearchObject ReportSearchGetData(ReportSearchVM searchContext)
        {
            var bizContext = new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId);
            // The search runs against a read-only collection of the named report view.
            BusinessObjectCollection bcol = Global.GetCollectionReadOnly(bizContext, "ReportingInfo.ReportingSearchPersonaSecurityOnlineReportViewList");
            var so = Global.GetSearchObject(bizContext);
            so.Target = bcol; 
            
             //format the Search Inputs
            if (!string.IsNullOrEmpty(searchContext.SearchString))
            {
                // The term is wrapped in % wildcards, so "sales" becomes "%sales%", a substring
                // match on both DESCRIPTION and REPORT_ID.
                so.AddUnionSQLFilter("DESCRIPTION", "like", string.Format("%{0}%", searchContext.SearchString));
                so.AddUnionSQLFilter("REPORT_ID", "like", string.Format("%{0}%", searchContext.SearchString));
            }

            // Only the category and UserId properties pass true for useInQuery and carry a value;
            // the others are only shown in results, and ReportId has sort order 1.
            so.Parameters.Add(GetSearchProperty("ReportId", "ReportID", QueryOperatorEnum.Contains, false, false, true, 1, SortDirection.None, string.Empty));
            so.Parameters.Add(GetSearchProperty("Description", "ReportDescription", QueryOperatorEnum.BeginsWith, false, false, true, 0, SortDirection.None, string.Empty));
            so.Parameters.Add(GetSearchProperty("ReportCategoryCode", "ReportCategory", QueryOperatorEnum.BeginsWith, true, true, true, 0, SortDirection.None, searchContext.ReportCategory));
            so.Parameters.Add(GetSearchProperty("HelpText", "ReportHelperText", QueryOperatorEnum.BeginsWith, false, false, true, 0, SortDirection.None, string.Empty));

            // The logged-in user id is passed as a query value, so each user's search runs with
            // their own id.
            so.Parameters.Add(GetSearchProperty("UserId", "UserId", QueryOperatorEnum.BeginsWith, true, true, true, 0, SortDirection.None, Utils.LoggedInUserId));
          
            return so;
        }

        private string GetReportPreviewImageUrl(string reportId)
        {
            string url = string.Empty;
            // The path comes from app config, with "../Content/images/" as the default when no
            // value is set.
            string relUrl = Utils.GetAppConfigValue<string>("ReportPreviewImagePath", "../Content/images/");
            // With the default path and report id "R1", the URL is "../Content/images/R1.png".
            url = relUrl + reportId + ".png";
            return url;
        }

        private int GetOnlineReportMasterId(string reportId)
        {
            var ctx = new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId);
            // The collection is filtered on the report id and FavoriteFlag "Y" before Fill, so it
            // only holds this user's favorite entries for the report.
            var userOnlineReportMasters = (ReportingUserOnlineReportMasters)Global.GetCollection(ctx, TIMSS.Enumerations.NamespaceEnum.ReportingInfo, "ReportingUserOnlineReportMasters");
            ((BusinessObjectCollection)userOnlineReportMasters).Filter.Add("ReportId", reportId);
            ((BusinessObjectCollection)userOnlineReportMasters).Filter.Add("FavoriteFlag", "Y");
            ((BusinessObjectCollection)userOnlineReportMasters).Fill();
            int onlineReportMasterId = 0;
            // With no matching row the id stays 0, and with several only the first row's id is
            // returned.
            if (userOnlineReportMasters != null && ((List<BusinessObject>)userOnlineReportMasters).Count > 0)
            {
                ReportingUserOnlineReportMaster onlineReport = userOnlineReportMasters[0];
                onlineReportMasterId = onlineReport.OnlineReportMasterId;
            }
            return onlineReportMasterId;
        }

        private SearchProperty GetSearchProperty(string propertyName, string caption, QueryOperatorEnum queryOperator, bool useInQuery, bool showInQuery, bool showInResults, int sortOrder, SortDirection sortDirection, string searchValue)
        {
            // Maps the arguments one to one onto a new SearchProperty, so callers must pass them
            // in this order.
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
        #endregion
    }
}
