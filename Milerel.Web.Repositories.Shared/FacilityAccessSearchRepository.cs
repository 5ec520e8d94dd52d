/*
 * Runs a facility access customer search and keeps its form and result view models in the web
 * session. GetSearchBoxViewModel builds the search form with the customer ID length and a branch
 * code list. GetSearchResultsViewModel runs the search through PopulateSearchResultsViewModel,
 * then FacilityAccessSearchGetData and ExecuteFacilityAccessSP, which calls a stored procedure and
 * maps its data set into result rows. It stores the results under SessionKey plus vmPath and the
 * search context under SessionKey plus searchVMPath. GetSearchResultsViewModelMoreData reloads
 * that stored context, widens its page size, drops the cached results and searches again.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Milerel.API.Base;
using Milerel.API.Core;
using Milerel.API.Generated;
using GlobalDataCacheInfo = Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.Logging;
using Milerel.Web.Common;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Shared.Search.FacilityAccess;
using Milerel.Web.Repositories.Shared;
using Milerel.Web.Repositories.Shared.Interfaces;
using TIMSS.SqlObjects;
using Utils = Milerel.Web.Common.Utils;

namespace Milerel.Web.Repositories.Shared
{
    /// <summary>
    /// Session keys are SessionKey, a dot and a view model path, so a SessionKey of "S" with vmPath
    /// "grid" gives "S.grid"; the form, the results and the search context each live under their
    /// own path.
    /// </summary>
    public class FacilityAccessSearchRepository : BaseControllerRepository, IFacilityAccessSearchRepository
    {
        #region "Logger Default Declaration"
        private Logger _loggerObj = LogManager.GetCurrentClassLogger();
        #endregion
        Milerel.Web.Models.Shared.Search.SearchResults<Milerel.Web.Models.Shared.Search.FacilityAccess.FacilityAccessSearchResultVM> IFacilityAccessSearchRepository.GetSearchResultsViewModelMoreData(string vmPath, bool persistState, string searchVMPath)
        {
            // Callers going through IFacilityAccessSearchRepository get the public method below.
            return GetSearchResultsViewModelMoreData(vmPath, persistState, searchVMPath);
        }

        /// <summary>
        /// With persistState the session copy is returned unchanged, so the parameter lookup and
        /// the branch code call run only once per key; without it a fresh form is built on every
        /// call and never stored.
        /// </summary>
        public FacilityAccessSearchVM GetSearchBoxViewModel(string vmPath, bool persistState)
        {
            FacilityAccessSearchVM searchVM = null;
            string sessionKey = SessionKey + '.' + vmPath;

            if (persistState)
            {
                searchVM = State.Session.Get<FacilityAccessSearchVM>(sessionKey);
            }

            if (searchVM == null)
            {
                searchVM = new FacilityAccessSearchVM();
                searchVM.VmPath = vmPath;

                // The application parameter is read as a short and widened to int for the view
                // model.
                searchVM.MasterCustomerIdLength = (int)GlobalDataCacheInfo.CachedApplicationParameter.GetParameterValue<short>("CUS", "CUSTOMER_ID_LENGTH");

                // Asks the cached code list for the USR subsystem's USR_BRANCH codes, scoped to
                // the current organization and unit, and puts the returned collection on the form
                // as its branch choices.
                var request = new Dictionary<string, object>() { { "OrganizationId", Utils.CurrentOrgId }, { "OrganizationUnitId", Utils.CurrentOrgUnitId }, { "Subsystem", "USR" }, { "Type", "USR_BRANCH" } };
                var result = GetDRATATIXCodeListByCachedAppCode(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, request);
                var branchList = result.Collection;
                searchVM.BranchList = branchList;

                if (persistState)
                {
                    State.Session.Set<FacilityAccessSearchVM>(sessionKey, searchVM);
                }
            }
            return searchVM;
        }

        /// <summary>
        /// A cached result model found under vmPath is returned as is, and searchContext is
        /// ignored, so a new search only runs when nothing is cached or persistState is false.
        /// </summary>
        public Milerel.Web.Models.Shared.Search.SearchResults<Milerel.Web.Models.Shared.Search.FacilityAccess.FacilityAccessSearchResultVM> GetSearchResultsViewModel(string vmPath, bool persistState, Milerel.Web.Models.Shared.Search.FacilityAccess.FacilityAccessSearchVM searchContext, string searchVMPath)
        {
            Milerel.Web.Models.Shared.Search.SearchResults<Milerel.Web.Models.Shared.Search.FacilityAccess.FacilityAccessSearchResultVM> viewModel = null;
            string sessionKey = SessionKey + '.' + vmPath;

            if (persistState)
            {
                viewModel = State.Session.Get<Milerel.Web.Models.Shared.Search.SearchResults<FacilityAccessSearchResultVM>>(sessionKey);
            }

            if (viewModel == null)
            {
                viewModel = PopulateSearchResultsViewModel(searchContext);
                viewModel.VmPath = vmPath;

                // Only freshly built results reach this branch; the search context is then written
                // under searchVMPath even when persistState is false, and it is written after the
                // search has run, so it carries the values ExecuteFacilityAccessSP set on it.
                if (persistState)
                {
                    State.Session.Set<Milerel.Web.Models.Shared.Search.SearchResults<FacilityAccessSearchResultVM>>(sessionKey, viewModel);
                }
                //for refresh case, search fields should pre poluate.
                State.Session.Set<Milerel.Web.Models.Shared.Search.FacilityAccess.FacilityAccessSearchVM>(SessionKey + '.' + searchVMPath, searchContext);

            }
            return viewModel;
        }

        /// <summary>
        /// Expects a search context already stored under searchVMPath by an earlier
        /// GetSearchResultsViewModel call; it reads that context from the session rather than
        /// taking one from the caller.
        /// </summary>
        public Milerel.Web.Models.Shared.Search.SearchResults<Milerel.Web.Models.Shared.Search.FacilityAccess.FacilityAccessSearchResultVM> GetSearchResultsViewModelMoreData(string vmPath, bool persistState, string searchVMPath)
        {
            FacilityAccessSearchVM searchContext = State.Session.Get<Milerel.Web.Models.Shared.Search.FacilityAccess.FacilityAccessSearchVM>(SessionKey + '.' + searchVMPath);
            // Each call adds 20 rows to the requested page, so a page size of 20 becomes 40 and
            // then 60 on the next call.
            searchContext.PageSize = searchContext.PageSize + 20;
            // Removing the cached results forces GetSearchResultsViewModel to search again with
            // the larger page size instead of returning the old page; that call then stores the
            // enlarged context back under searchVMPath.
            if (persistState)
                State.Session.Remove(SessionKey + '.' + vmPath);
            return GetSearchResultsViewModel(vmPath, persistState, searchContext, searchVMPath);
        }

        /// <summary>
        /// The error limit comes from DEFAULT_MAX_QUERY_SIZE, while ExecuteFacilityAccessSP hands
        /// the stored procedure one more than that value; a parameter of 500 gives an ErrorLimit of
        /// 500 and a procedure limit of 501.
        /// </summary>
        public virtual Milerel.Web.Models.Shared.Search.SearchResults<Milerel.Web.Models.Shared.Search.FacilityAccess.FacilityAccessSearchResultVM> PopulateSearchResultsViewModel(Milerel.Web.Models.Shared.Search.FacilityAccess.FacilityAccessSearchVM searchContext)
        {
            var viewModel = new Milerel.Web.Models.Shared.Search.SearchResults<Milerel.Web.Models.Shared.Search.FacilityAccess.FacilityAccessSearchResultVM>();
            viewModel.SearchString = searchContext.SearchString;
            viewModel.ErrorLimit = GlobalDataCacheInfo.CachedApplicationParameter.GetParameterValue<int>("APP", "DEFAULT_MAX_QUERY_SIZE");
            var data = FacilityAccessSearchGetData(searchContext);
            viewModel.Results = data;
            // The count is the number of mapped rows, so a DETAIL answer with no matches still
            // counts 1 because of the blank placeholder row.
            viewModel.SearchResultCount = data.Count();
            return viewModel;
        }

        /// <summary>
        /// The first cell of the first table holds a marker: "LIST" means rows are read from table
        /// 1 with display column names, and "DETAIL" means rows are read from table 4 with database
        /// column names. Any other marker, or a null data set, yields an empty list.
        /// </summary>
        private List<FacilityAccessSearchResultVM> FacilityAccessSearchGetData(FacilityAccessSearchVM contextData)
        {
            DataSet ds = null;
            string currentSessionKey = SessionKey;
            var resultList = new List<FacilityAccessSearchResultVM>();
            ds = ExecuteFacilityAccessSP(contextData);
            // When a data set comes back, its first table must have at least one row, because its
            // first cell is read to pick the case.
            if (ds != null)
            {
                //case 1 : when no data found in facility access
                if (String.Equals(Convert.ToString(ds.Tables[0].Rows[0][0]), "LIST", StringComparison.CurrentCultureIgnoreCase) && (ds.Tables.Count > 1 && ds.Tables[1].Rows.Count > 0))
                {
                    // A birth date that is null or equal to DateTime.MinValue becomes an empty
                    // string; any other date is formatted with the current culture's short date
                    // pattern.
                    resultList = ds.Tables[1].Rows.Cast<DataRow>().Select(oRow => new { oFacility = oRow }).Select(a => new FacilityAccessSearchResultVM()
                    {
                        Mcid = a.oFacility["Customer ID"]?.ToString(),
                        FirstName = a.oFacility["First Name"]?.ToString(),
                        LastName = a.oFacility["Last Name"]?.ToString(),
                        PrimaryPhone = a.oFacility["Primary Phone"]?.ToString(),
                        Branch = a.oFacility["Branch"]?.ToString(),
                        BirthDate = a.oFacility["Birth Date"] != DBNull.Value && Convert.ToDateTime(a.oFacility["Birth Date"]) != DateTime.MinValue ? Convert.ToDateTime(a.oFacility["Birth Date"]).ToShortDateString() : string.Empty,
                        Address1 = a.oFacility["Address 1"]?.ToString(),
                        City = a.oFacility["City"]?.ToString()
                    }).ToList();
                }

                //case 2 : if data found in facility access
                if (String.Equals(Convert.ToString(ds.Tables[0].Rows[0][0]), "DETAIL", StringComparison.CurrentCultureIgnoreCase) && (ds.Tables.Count > 4 && ds.Tables[4].Rows.Count > 0))
                {
                    // Maps the same result fields as the LIST case, but from table 4's upper-case
                    // columns, such as MASTER_CUSTOMER_ID and USR_BRANCH. Only City keeps the same
                    // column name in both cases.
                    resultList = ds.Tables[4].Rows.Cast<DataRow>().Select(oRow => new { oFacility = oRow }).Select(a => new FacilityAccessSearchResultVM()
                    {
                        Mcid = a.oFacility["MASTER_CUSTOMER_ID"]?.ToString(),
                        FirstName = a.oFacility["FIRST_NAME"]?.ToString(),
                        LastName = a.oFacility["LAST_NAME"]?.ToString(),
                        PrimaryPhone = a.oFacility["PRIMARY_PHONE"]?.ToString(),
                        Branch = a.oFacility["USR_BRANCH"]?.ToString(),
                        BirthDate = a.oFacility["BIRTH_DATE"] != DBNull.Value && Convert.ToDateTime(a.oFacility["BIRTH_DATE"]) != DateTime.MinValue ? Convert.ToDateTime(a.oFacility["BIRTH_DATE"]).ToShortDateString() : string.Empty,
                        Address1 = a.oFacility["ADDRESS_1"]?.ToString(),
                        City = a.oFacility["City"]?.ToString()
                    }).ToList();

                    // for result which found successfully after PAM/no record found in view/edit of customer profile from facility access.
                    if (ds.Tables[4].Rows.Count == 1)
                    {
                        // A single match stores the whole data set, all of its tables, under a key
                        // made with no separator before the marker. A SessionKey of "S", a
                        // customer "000123" and a sub customer "0" give
                        // "SFACILITY_SINGLE_000123_0".
                        currentSessionKey = currentSessionKey + "FACILITY_SINGLE_" + ds.Tables[4].Rows[0]["MASTER_CUSTOMER_ID"]?.ToString() + "_" + ds.Tables[4].Rows[0]["SUB_CUSTOMER_ID"]?.ToString();
                        State.Session.Set<DataSet>(currentSessionKey, ds);
                    }
                }

                //case 3 : for no result found for result from PAM in view/edit of customer profile from facility access
                else if (String.Equals(Convert.ToString(ds.Tables[0].Rows[0][0]), "DETAIL", StringComparison.CurrentCultureIgnoreCase) && ds.Tables.Count > 4 && ds.Tables[4].Rows.Count == 0)
                {
                    if (resultList == null)
                    {
                        resultList = new List<FacilityAccessSearchResultVM>();
                    }

                    // One row with every field empty stands in for a DETAIL answer whose table 4
                    // is empty, so the caller gets one blank entry instead of an empty list.
                    resultList.Add(new FacilityAccessSearchResultVM()
                    {
                        Mcid = string.Empty,
                        FirstName = string.Empty,
                        LastName = string.Empty,
                        PrimaryPhone = string.Empty,
                        Branch = string.Empty,
                        BirthDate = string.Empty,
                        Address1 = string.Empty,
                        City = string.Empty
                    });

                }

            }
            return resultList;
        }

        /// <summary>
        /// Changes contextData before the call: Segmentation, CompleteDetails, MaxQuerySize and
        /// possibly SearchName are set on the caller's object, which GetSearchResultsViewModel
        /// later stores in the session.
        /// </summary>
        private DataSet ExecuteFacilityAccessSP(FacilityAccessSearchVM contextData)
        {
            IStoredProcedureRequest storedProcedureObj = null;
            DataSet dsSearch = null;
            BusinessContext context = new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID);
            contextData.Segmentation = "N";
            contextData.CompleteDetails = "Y";// In profile when view loads Child Pages result loads are independent. Se this flag as 'Y' to get all Detail page dataset.
            // Segmentation goes to the procedure as "Y" only when enforcement applies to the
            // business context built from the search context's user, organization and unit;
            // otherwise it stays "N".
            if (Milerel.API.Base.Common.IsSegmentationEnforced(context))
            {
                contextData.Segmentation = "Y";
            }

            contextData.MaxQuerySize = Milerel.CacheStore.Proxy.CachedApplicationParameter.GetParameterValue<long>("APP", "DEFAULT_MAX_QUERY_SIZE") + 1;
            // A non-blank SearchString overwrites SearchName; a blank one leaves whatever
            // SearchName already held.
            if (!string.IsNullOrWhiteSpace(contextData.SearchString))
            {
                contextData.SearchName = contextData.SearchString;
            }

            storedProcedureObj = new StoredProcedureRequest("USR_USP_Y_GET_CUSTOMER_FACILITYACCESS_DETAILS");
            storedProcedureObj.InvocationParameters.Add(new StoredProcedureParameterItem("ip_MASTER_CUSTOMER_ID", contextData.SearchMCID, System.Data.ParameterDirection.Input));
            storedProcedureObj.InvocationParameters.Add(new StoredProcedureParameterItem("ip_SUB_CUSTOMER_ID", contextData.SubCustomerId, System.Data.ParameterDirection.Input));
            // The branch parameter comes from the current user's branch and not from the search
            // form; the branch chosen on the form is sent separately as ip_SearchBranch.
            storedProcedureObj.InvocationParameters.Add(new StoredProcedureParameterItem("ip_BRANCH", Utils.CurrentBranchId, System.Data.ParameterDirection.Input));
            storedProcedureObj.InvocationParameters.Add(new StoredProcedureParameterItem("ip_APP_USER", contextData.UserID, System.Data.ParameterDirection.Input));
            storedProcedureObj.InvocationParameters.Add(new StoredProcedureParameterItem("ip_COMPLETE_DETAILS", contextData.CompleteDetails, System.Data.ParameterDirection.Input));
            storedProcedureObj.InvocationParameters.Add(new StoredProcedureParameterItem("ip_DEFAULT_MAX_QUERY_SIZE", contextData.MaxQuerySize, System.Data.ParameterDirection.Input));
            storedProcedureObj.InvocationParameters.Add(new StoredProcedureParameterItem("ip_SearchName", contextData.SearchName, System.Data.ParameterDirection.Input));
            storedProcedureObj.InvocationParameters.Add(new StoredProcedureParameterItem("ip_FirstName", contextData.SearchFirstName, System.Data.ParameterDirection.Input));
            storedProcedureObj.InvocationParameters.Add(new StoredProcedureParameterItem("ip_LastName", contextData.SearchLastName, System.Data.ParameterDirection.Input));
            storedProcedureObj.InvocationParameters.Add(new StoredProcedureParameterItem("ip_PrimaryPhone", contextData.SearchPrimaryPhone, System.Data.ParameterDirection.Input));
            storedProcedureObj.InvocationParameters.Add(new StoredProcedureParameterItem("ip_Segmentation", contextData.Segmentation, System.Data.ParameterDirection.Input));
            storedProcedureObj.InvocationParameters.Add(new StoredProcedureParameterItem("ip_OrgId", contextData.ORGID, System.Data.ParameterDirection.Input));
            storedProcedureObj.InvocationParameters.Add(new StoredProcedureParameterItem("ip_OrgUnitId", contextData.ORGUNITID, System.Data.ParameterDirection.Input));
            storedProcedureObj.InvocationParameters.Add(new StoredProcedureParameterItem("ip_SearchBranch", contextData.SearchBranch, System.Data.ParameterDirection.Input));
            storedProcedureObj.InvocationParameters.Add(new StoredProcedureParameterItem("ip_Mode", contextData.Mode, System.Data.ParameterDirection.Input));
            // The data set is returned without checks, and FacilityAccessSearchGetData treats a
            // null result as no matches.
            dsSearch = Milerel.API.Community.OrderInfo.CommunityOrderCommon.HelperObject.ExecuteStoredProcedure(context, storedProcedureObj);
            return dsSearch;


        }
    }
}
