/*
 * Builds the accounting batch search screen: a search-box view model with default filters and
 * dropdown lists, and a paged, sorted list of matching batches. GetSearchBoxViewModel and
 * GetSearchResultsViewModel each key a session entry on SessionKey plus a caller-supplied path,
 * and when persistState is true they return the stored model instead of rebuilding it. On a miss,
 * results come from PopulateSearchResultsViewModel. It takes the query from BatchSearchGetData,
 * applies row limits, paging and sort, runs it, and maps each row to a BatchSearchResultVM,
 * turning codes into descriptions through GetCodeDescription. The search context is then saved in
 * session under its own path.
 */
using Milerel.Logging;
using System;
using System.Collections.Generic;
using System.Linq;
using Milerel.API.Core;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.Models.Shared.Search.AccountingBatch;
using TIMSS.Enumerations;
using Milerel.Web.Common;
using Milerel.API.Community;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared.Search;
using Utils = Milerel.Web.Common.Utils;

namespace Milerel.Web.Repositories.Shared
{
    public class AccountingBatchSearchRepository : BaseControllerRepository, IAccountingBatchSearchRepository
    {
        #region Fields
        private Logger _loggerObj = LogManager.GetCurrentClassLogger();
        #endregion

        #region ISearchImplementation Members
        /// <summary>
        /// Get Search Box View Model and set all the necessary dropdown list to Filter Query 
        /// </summary>
        /// <param name="vmPath">The view model path used in persistent state.</param>
        /// <param name="persistState">True if use a session</param>
        public BatchSearchVM GetSearchBoxViewModel(string vmPath, bool persistState)
        {
            BatchSearchVM viewModel = null;
            // Session key is SessionKey, a dot, then vmPath; for example SessionKey "S1" and
            // vmPath "Box" give "S1.Box", so different windows or paths keep separate models.
            var windowSessionKey = this.SessionKey + "." + vmPath;

            // With persistState false the session is never read, so every call builds a fresh
            // model and runs all four lookup calls again.
            if (persistState)
            {
                viewModel = this.State.Session.Get<BatchSearchVM>(windowSessionKey);
            }

            if (viewModel == null)
            {
                viewModel = new BatchSearchVM();
                viewModel.VmPath = vmPath;
                viewModel.AuthorizedUser = Utils.LoggedInUserId;

                //Select Available batch status code by default
                viewModel.BatchStatus = "AVAILABLE";

                //fill lookup dictionary
                Dictionary<string, object> lookupDic = new Dictionary<string, object>
                {
                    {"OrganizationId", Utils.CurrentOrgId},
                    {"OrganizationUnitId", Utils.CurrentOrgUnitId}
                };

                // Status and type lists are fetched without the lookup dictionary, while the group
                // and user lists below are narrowed by the current organization and organization
                // unit.
                viewModel.BatchStatusList = this.GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "AccountingInfo.ARBatches.BatchStatusCode").Collection;
                viewModel.AuthorizedGroupList = this.GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "AccountingInfo.ARBatches.EditingUserGroup", lookupDic).Collection;
                viewModel.AuthorizedUserList = this.GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "AccountingInfo.ARBatches.EditingOperator", lookupDic).Collection;
                viewModel.BatchTypeList = this.GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "AccountingInfo.ARBatches.BatchTypeCode").Collection;
                // The POS choices are fixed Y/N codes rather than a lookup; "Y" is the value the
                // results mapping treats as a POS batch.
                viewModel.POSBatchList = new List<LookUpTypeViewModel>{
                                                                               new LookUpTypeViewModel(){Code="Y",Desc="Yes"}
                                                                               , new LookUpTypeViewModel(){Code="N",Desc="No"}
                                                                           };
                if (persistState)
                {
                    // Stored only when freshly built, so later persisted calls with the same key
                    // return the stored model and skip the lookups.
                    this.State.Session.Set(windowSessionKey, viewModel);
                }
            }
            return viewModel;
        }

        /// <summary>
        /// Generic SearchResult display
        /// </summary>
        /// <param name="vmPath">The view model path used in persistent state.</param>
        /// <param name="persistState">True if use a session</param>
        public SearchResults<BatchSearchResultVM> GetSearchResultsViewModel(string vmPath, bool persistState, BatchSearchVM searchContext, string searchVMPath)
        {
            string windowSessionKey = this.SessionKey + "." + vmPath;
            SearchResults<BatchSearchResultVM> viewModel = null;

            if (persistState)
            {
                viewModel = this.State.Session.Get<SearchResults<BatchSearchResultVM>>(windowSessionKey);
            }

            if (viewModel == null)
            {
                // SearchString must not be null here, since Trim is called on it directly; the
                // trimmed value is what gets searched and saved back to session.
                searchContext.SearchString = searchContext.SearchString.Trim();

                //call populate from Search Results
                viewModel = this.PopulateSearchResultsViewModel(searchContext);
                viewModel.VmPath = vmPath;
                // Caching of the results honours persistState, but the search context written just
                // below goes to session under searchVMPath every time results are rebuilt.
                if (persistState)
                {
                    this.State.Session.Set(windowSessionKey, viewModel);
                }

                //add batch viewmodel to session
                this.State.Session.Set(this.SessionKey + "." + searchVMPath, searchContext);
            }
            // A results model found in session is returned as is; searchContext is not consulted
            // at all in that case.
            return viewModel;
        }

        /// <summary>
        /// Method Created to be reused by the generic Search.
        /// This method queries the database and loads all the results
        /// Called by GetSearchResultsViewModel Method
        /// </summary>
        public virtual SearchResults<BatchSearchResultVM> PopulateSearchResultsViewModel(BatchSearchVM searchContext)
        {
            var viewModel = new SearchResults<BatchSearchResultVM>();
            viewModel.SearchString = searchContext.SearchString;

            // Limits are set after the parameters are built, so every query goes out with
            // EnforceLimits on and a row cap in ErrorLimit.
            SearchObject batchSearch = this.BatchSearchGetData(searchContext);
            batchSearch.EnforceLimits = true;
            batchSearch.WarningLimit = 999999999;
            batchSearch.ErrorLimit = Milerel.CacheStore.Proxy.CachedApplicationParameter.GetParameterValue<int>("APP", "DEFAULT_MAX_QUERY_SIZE");
            // When the DEFAULT_MAX_QUERY_SIZE parameter reads as 0, the cap falls back to 5000
            // rows.
            if (batchSearch.ErrorLimit == 0)
            {
                batchSearch.ErrorLimit = 5000;
            }

            batchSearch.SetColumnNameToAPIProperties = false;
            // Zero paging values get defaults for the query only: PageNumber 0 and PageSize 0
            // query page 1 with 20 rows, yet the returned model copies the raw 0 values from
            // searchContext.
            batchSearch.PageNumber = searchContext.PageNumber == 0 ? 1 : searchContext.PageNumber;
            batchSearch.RowsPerPage = searchContext.PageSize == 0 ? 20 : searchContext.PageSize;

            // The user's sort is applied only when SortProperty names one of the parameters added
            // in BatchSearchGetData; otherwise IndexOf gives -1 and the default sorts stay,
            // BatchDate descending at order 2 and Batch ascending at order 3.
            if (batchSearch.Parameters.IndexOf(searchContext.SortProperty) != -1)
            {
                batchSearch.Parameters[searchContext.SortProperty].SortOrder = 1;
                // The comparison is case-sensitive, so only exactly "desc" sorts descending;
                // "DESC", null or any other text sorts ascending.
                if (string.Equals(searchContext.SortDirection, "desc", StringComparison.InvariantCulture))
                {
                    batchSearch.Parameters[searchContext.SortProperty].SortDirection = SortDirection.Descending;
                }
                else
                {
                    batchSearch.Parameters[searchContext.SortProperty].SortDirection = SortDirection.Ascending;
                }
            }

            // Copied so the view can report the row cap that was applied to this search.
            viewModel.ErrorLimit = batchSearch.ErrorLimit;
            batchSearch.Search();

            //Retrieve code descriptions to avoid the lookup issue
            //BatchTypeList
            Dictionary<string, string> batchTypeLkup = this.GetCodeListByProperty(searchContext.UserID,
                                              searchContext.ORGID,
                                              searchContext.ORGUNITID,
                                              "AccountingInfo.ARBatches.BatchTypeCode",
                                              new Dictionary<string, object>()).Collection.ToDictionary(lookup => lookup.Code, lookup => lookup.Desc);

            //AuthorizedUser
            var authorizedUserList = this.GetCodeListByProperty(searchContext.UserID,
                                              searchContext.ORGID,
                                              searchContext.ORGUNITID,
                                              "AccountingInfo.ARBatches.EditingOperator",
                                              new Dictionary<string, object> { 
                                                {"OrganizationId", searchContext.ORGID},
                                                {"OrganizationUnitId", searchContext.ORGUNITID}
                                              }).Collection;
            // ToDictionary throws if the lookup returns two entries with the same Code, which
            // would abort the whole results build.
            Dictionary<string, string> authorizedUserLkup = authorizedUserList.ToDictionary(lookup => lookup.Code, lookup => lookup.Desc);

            //AuthorizedGroup
            var authorizedGroupList = this.GetCodeListByProperty(searchContext.UserID,
                                              searchContext.ORGID,
                                              searchContext.ORGUNITID,
                                              "AccountingInfo.ARBatches.EditingUserGroup",
                                              new Dictionary<string, object> { 
                                                {"OrganizationId", searchContext.ORGID},
                                                {"OrganizationUnitId", searchContext.ORGUNITID}
                                              }).Collection;
            Dictionary<string, string> authorizedGroupLkup = authorizedGroupList.ToDictionary(lookup => lookup.Code, lookup => lookup.Desc);

            // Like the batch type lookup, the status lookup is called with an empty dictionary, so
            // it is not narrowed by organization.
            Dictionary<string, string> batchStatusList = this.GetCodeListByProperty(searchContext.UserID,
                                              searchContext.ORGID,
                                              searchContext.ORGUNITID,
                                              "AccountingInfo.ARBatches.BatchStatusCode",
                                              new Dictionary<string, object>()).Collection.ToDictionary(lookup => lookup.Code, lookup => lookup.Desc);
            var searchResultList = new List<BatchSearchResultVM>();
            if (batchSearch.Results.Count > 0)
            {
                for (int i = 0; i < batchSearch.Results.Count; i++)
                {
                    // Code columns are replaced by their descriptions, and the raw status code is
                    // kept in BatchStatusCode_Code; for example, with a lookup entry A →
                    // "Available", a row with status "A" shows "Available" with code "A", while a
                    // code missing from the lookup is shown unchanged. PosFlag is true only when
                    // the column text is exactly "Y".
                    searchResultList.Add(new BatchSearchResultVM()
                    {
                        
                        Batch = batchSearch.Results[i]["Batch"].GetNullAsEmptyString(),
                        Description = batchSearch.Results[i]["Comments"].GetNullAsEmptyString(),
                        BatchStatusCode = GetCodeDescription(batchStatusList, batchSearch.Results[i]["BatchStatusCode"].GetNullAsEmptyString()),
                        BatchStatusCode_Code = batchSearch.Results[i]["BatchStatusCode"].GetNullAsEmptyString(),
                        BatchTypeCode = GetCodeDescription(batchTypeLkup, batchSearch.Results[i]["BatchTypeCode"].GetNullAsEmptyString()),
                        EditingOperator = GetCodeDescription(authorizedUserLkup, batchSearch.Results[i]["EditingOperator"].GetNullAsEmptyString()),
                        EditingUserGroup = GetCodeDescription(authorizedGroupLkup, batchSearch.Results[i]["EditingUserGroup"].GetNullAsEmptyString()),
                        BatchDate = batchSearch.Results[i]["BatchDate"].GetNullAsDefaultDate(),
                        PosFlag = batchSearch.Results[i]["PosFlag"].ToString() == "Y"
                    });
                }
            }
            viewModel.PageNumber = searchContext.PageNumber;
            viewModel.PageSize = searchContext.PageSize;
            viewModel.SortProperty = searchContext.SortProperty;
            viewModel.SortDirection = searchContext.SortDirection;
            viewModel.Results = searchResultList;
            // The count comes from TotalRecordCount rather than from the rows mapped for this
            // page.
            viewModel.SearchResultCount = batchSearch.TotalRecordCount;
            return viewModel;
        }
        #endregion

        #region Private Methods
        /// <summary>
        /// Builds, but does not run, a search over the read-only "AccountingInfo.ARBatches"
        /// collection, in the user and organization context carried by searchContext. Each filter
        /// value is taken straight from searchContext. Batch uses a wildcarded match on the search
        /// string and the rest use exact matches.
        /// </summary>
        private SearchObject BatchSearchGetData(BatchSearchVM searchContext)
        {
            var context = new BusinessContext(searchContext.UserID, searchContext.ORGID, searchContext.ORGUNITID);
            BusinessObjectCollection searchCollection = Global.GetCollectionReadOnly(context, "AccountingInfo.ARBatches");

            SearchObject batchSearch = Global.GetSearchObject(context);
            batchSearch.Target = searchCollection;

            //1 - Specific Search Parameters
            //BatchTypeCode
            batchSearch.Parameters.Add(this.GetSearchProperty("BatchTypeCode", "BatchTypeCode", QueryOperatorEnum.Exact, true, true, true, 0, SortDirection.Ascending, searchContext.BatchType));

            //EditingOperator
            batchSearch.Parameters.Add(this.GetSearchProperty("EditingOperator", "EditingOperator", QueryOperatorEnum.Exact, true, true, true, 0, SortDirection.Ascending, searchContext.AuthorizedUser));

            //BatchStatusCode
            batchSearch.Parameters.Add(this.GetSearchProperty("BatchStatusCode", "BatchStatusCode", QueryOperatorEnum.Exact, true, true, true, 0, SortDirection.Ascending, searchContext.BatchStatus));

            //EditingUserGroup
            batchSearch.Parameters.Add(this.GetSearchProperty("EditingUserGroup", "EditingUserGroup", QueryOperatorEnum.Exact, true, true, true, 0, SortDirection.Ascending, searchContext.AuthorizedGroup));

            //BatchDate
            batchSearch.Parameters.Add(this.GetSearchProperty("BatchDate", "BatchDate", QueryOperatorEnum.Exact, true, true, true, 2, SortDirection.Descending, searchContext.BatchDate));

            //PosFlag
            batchSearch.Parameters.Add(this.GetSearchProperty("PosFlag", "PosFlag", QueryOperatorEnum.Exact, true, true, true, 0, SortDirection.Ascending, searchContext.IncludePOSBatches));

            //Batch
            batchSearch.Parameters.Add(this.GetSearchProperty("Batch", "Batch", QueryOperatorEnum.Wildcarded, true, true, true, 3, SortDirection.Ascending, searchContext.SearchString));

            //Comments
            batchSearch.Parameters.Add(this.GetSearchProperty("Comments", "Comments", QueryOperatorEnum.Exact, false, false, true, 0, SortDirection.Ascending, String.Empty));

            // Parameters are keyed by property name, which PopulateSearchResultsViewModel relies
            // on when it looks up SortProperty and reads row columns by the same names.
            return batchSearch;
        }

        /// <summary>
        /// Gets the code description from the dictionary (otherwise returns the code itself)
        /// </summary>
        private string GetCodeDescription(Dictionary<string, string> codeDictionary, string code)
        {
            // Falls back to the code itself, so an empty code with no matching entry comes back as
            // an empty string.
            if (!codeDictionary.TryGetValue(code, out string codeDesc))
            {
                codeDesc = code;
            }
            return codeDesc;
        }

        /// <summary>
        /// Copies its arguments one-to-one onto a new SearchProperty; BatchSearchGetData always
        /// passes the same text for property name and caption.
        /// </summary>
        private SearchProperty GetSearchProperty(string propertyName, string caption, QueryOperatorEnum queryOperator, bool useInQuery, bool showInQuery, bool showInResults, int sortOrder, SortDirection sortDirection, string searchValue)
        {
            //Specific Properties
            var searchProperty = new SearchProperty();
            searchProperty.PropertyName = propertyName;
            searchProperty.Caption = caption;
            searchProperty.Operator = queryOperator;
            searchProperty.UseInQuery = useInQuery;
            searchProperty.ShowInQuery = showInQuery;
            searchProperty.ShowInResults = showInResults;
            searchProperty.SortOrder = sortOrder;
            searchProperty.SortDirection = sortDirection;
            searchProperty.Value = searchValue;

            return searchProperty;
        }
        #endregion
    }
}
