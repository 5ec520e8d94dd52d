/*
 * Builds the view models for the CRM360 constituent search and keeps them in session: the search
 * box with its dropdown lookup lists, and the paged list of results. GetSearchResultsViewModel
 * trims the search string, runs PopulateSearchResultsViewModel, and stores both the results and
 * the search context. GetSearchResultsViewModelMoreData later reads that context back, grows its
 * page size and forces a rebuild. PopulateSearchResultsViewModel has CRM360SearchGetData build a
 * SearchObject of filter and display properties, sets limits and paging, runs the search, and maps
 * each row into a CRM360SearchResultVM with codes replaced by descriptions.
 * UpdateAddlInfoSearchResultsViewModel then adds membership and primary employer data from a
 * table-valued function. Each session key is SessionKey, a dot, and a path supplied by the caller.
 */
using Milerel.API.Base.Lookups;
using Milerel.API.Core;
using Milerel.Web.Common;
using Milerel.Web.Common.Models;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared.Search;
using Milerel.Web.Models.Shared.Search.CRM360;
using Milerel.Web.Repositories.Shared.Interfaces;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using TIMSS.Enumerations;
using Utils = Milerel.Web.Common.Utils;

namespace Milerel.Web.Repositories.Shared
{
    /// <summary>
    /// SessionKey, State and GetCodeListByProperty are not declared here, so they come from
    /// BaseControllerRepository; every session key built below depends on the inherited SessionKey.
    /// </summary>
    public class CRM360SearchRepository : BaseControllerRepository, ICRM360SearchRepository
    {
        private Logging.Logger _loggerObj = Logging.LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Get the SearchVM view model. 
        /// The ViewModel is created if it not found in Session. Otherwise retrieved from there.
        /// State will be cleared upon call to ControllerRepository.ClearState()
        /// </summary>
        /// <returns></returns>
        public CRM360SearchVM GetSearchBoxViewModel(string vmPath, bool persistState)
        {
            CRM360SearchVM viewModel = null;
            // The key combines the repository's SessionKey with the caller's path, so callers that
            // pass different vmPath values keep separate search boxes in the same session.
            string viewModelStateKey = SessionKey + "." + vmPath;

            // When persistState is false the session is neither read nor written, so every call
            // builds a fresh view model and loads every lookup list again.
            if (persistState)
                viewModel = State.Session.Get<CRM360SearchVM>(viewModelStateKey);

            // A null here means either that persistence is off or that nothing is stored under the
            // key yet; both cases build and fill a new model.
            if (viewModel == null)
            {
                viewModel = new CRM360SearchVM();
                viewModel.VmPath = vmPath;

                #region Get Settings for fields
                // The parameter is read as a short and widened to int; it is kept on the view
                // model as MasterCustomerIdLength.
                viewModel.MasterCustomerIdLength = (int)Milerel.CacheStore.Proxy.CachedApplicationParameter.GetParameterValue<short>("CUS", "CUSTOMER_ID_LENGTH");

                //Section: CustomerClassCode
                var dictionary = new Dictionary<string, object> { { "RecordType", "[IC]" } };

                // The dictionary is passed as an extra filter on the customer class lookup, so
                // this dropdown can hold fewer entries than the unfiltered class list used when
                // mapping results.
                LookUpTypeViewModelColl lkpCustomerClasses = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId,
                                                                         "CustomerInfo.Customers.CustomerClassCode", dictionary);
                viewModel.CustomerClassList = lkpCustomerClasses.Collection;

                //Section: Country
                LookUpTypeViewModelColl lkpCountries = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId,
                                                                             "CustomerInfo.CustomerAddresses.CountryCode");
                // The country lookup uses the address CountryCode property and takes no extra
                // filter dictionary.
                viewModel.CountryList = lkpCountries.Collection;

                //Section: Community and Branch
                viewModel.BranchList = GetDRATATIXCodeList(new Dictionary<string, object>
                {
                    {"OrganizationId", Utils.CurrentOrgId},
                    {"OrganizationUnitId", Utils.CurrentOrgUnitId},

                    //Constant filters as mentioned in UDM
                    {"Subsystem", "USR"},
                    {"Type", "USR_BRANCH"}
                });

                // This status dropdown uses the Customers path; the per-row CustomerStatusText
                // below instead uses the IndividualCustomers status list.
                LookUpTypeViewModelColl lkpCustStatus = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId,
                                                                         "CustomerInfo.Customers.CustomerStatusCode");
                viewModel.CustomerStatusList = lkpCustStatus.Collection;

                #endregion

                //Presist the state
                if (persistState)
                    State.Session.Set<CRM360SearchVM>(viewModelStateKey, viewModel);
            }

            // A model returned from the session comes back as stored, so changes to lookup data
            // don't appear until that session entry is cleared.
            return viewModel;
        }
        
        /// <summary>
        /// Gets the DRATATIX code list from Cached code lists
        /// </summary>
        /// <returns></returns>
        public List<LookUpTypeViewModel> GetDRATATIXCodeList(Dictionary<string, object> dictionary)
        {
            // The caller's dictionary is passed through unchanged, together with the logged-in
            // user and current org and org unit; GetSearchBoxViewModel uses it for the branch
            // dropdown.
            LookUpTypeViewModelColl lkpDRATATIX = GetDRATATIXCodeListByCachedAppCode(Utils.LoggedInUserId, Utils.CurrentOrgId,
                                                                       Utils.CurrentOrgUnitId, dictionary);

            // Only the Collection list is returned, not the wrapping LookUpTypeViewModelColl.
            return lkpDRATATIX.Collection;
        }

        /// <summary>
        /// Gets the Search Results view model. 
        /// The ViewModel is created if it not found in Session. Otherwise retrieved from there.
        /// State will be cleared upon call to ControllerRepository.ClearState()
        /// </summary>
        /// <param name="vmPath"></param>
        /// <param name="persistState"></param>
        /// <param name="searchContext"></param>
        /// <returns></returns>
        public SearchResults<CRM360SearchResultVM> GetSearchResultsViewModel(string vmPath, bool persistState, CRM360SearchVM searchContext, string searchVMPath)
        {
            // The results are cached under vmPath, while the search context is saved separately
            // under searchVMPath, so two different session keys are involved.
            string viewModelStateKey = this.SessionKey + "." + vmPath;

            //Load Viewmodel from persisted state
            SearchResults<CRM360SearchResultVM> viewModel = null;
            // With persistence on, a cached result is returned as is, and the passed searchContext
            // is ignored on that path.
            if (persistState)
                viewModel = State.Session.Get<SearchResults<CRM360SearchResultVM>>(viewModelStateKey);

            // On a miss the search runs, and the context is then saved under searchVMPath whether
            // or not persistState is set, because GetSearchResultsViewModelMoreData reads it back
            // from there.
            if (viewModel == null)
            {
                // A null search string becomes empty, and surrounding spaces are removed; for
                // example "  smith " becomes "smith". The trimmed value is also what gets saved in
                // the session context.
                searchContext.SearchString = (searchContext.SearchString ?? string.Empty).Trim();
                viewModel = PopulateSearchResultsViewModel(searchContext);
                // VmPath is set after population, so PopulateSearchResultsViewModel never sees it.
                viewModel.VmPath = vmPath;

                //Presist the state
                if (persistState)
                    State.Session.Set<SearchResults<CRM360SearchResultVM>>(viewModelStateKey, viewModel);

                // Save search context in the session. This is used when the user hits 'More Data' link
                State.Session.Set<CRM360SearchVM>(SessionKey + "." + searchVMPath, searchContext);
            }

            // The returned model holds only one page of rows; SearchResultCount holds the total
            // across pages.
            return viewModel;
        }

        /// <summary>
        /// Get more search results for the user.
        /// The search context's page size is increased by 20.
        /// The search context filters are not updated or changed from the user's original search entry.
        /// </summary>
        /// <param name="vmPath"></param>
        /// <param name="persistState"></param>
        /// <param name="searchVMPath"></param>
        /// <returns></returns>
        public SearchResults<CRM360SearchResultVM> GetSearchResultsViewModelMoreData(string vmPath, bool persistState, string searchVMPath)
        {
            // Get the search context from the session. This should be set in the GetSearchResultsViewModel method above
            CRM360SearchVM searchContext = State.Session.Get<CRM360SearchVM>(SessionKey + "." + searchVMPath);

            // Just increase the page size. 
            // This should not affect the search criteria
            searchContext.PageSize = searchContext.PageSize + 20;
            // Removing the cached results forces GetSearchResultsViewModel to miss and rebuild. It
            // then saves the enlarged context again, so repeated clicks grow the page size as 20,
            // 40, 60, and so on. The previous line assumes GetSearchResultsViewModel has already
            // stored a context under the same searchVMPath.
            if (persistState)
                State.Session.Remove(SessionKey + "." + vmPath);

            // The same searchVMPath is passed on, so the grown context is saved back to the key it
            // was read from.
            return GetSearchResultsViewModel(vmPath, persistState, searchContext, searchVMPath);
        }

        /// <summary>
        /// Loads the Search results view model
        /// </summary>
        /// <param name="searchContext"></param>
        /// <returns></returns>
        public virtual SearchResults<CRM360SearchResultVM> PopulateSearchResultsViewModel(CRM360SearchVM searchContext)
        {
            // SearchString is copied from the context, which GetSearchResultsViewModel has already
            // trimmed.
            var searchOutput = new SearchResults<CRM360SearchResultVM>();
            searchOutput.SearchString = searchContext.SearchString;
            // CRM360SearchGetData only builds the query; nothing runs until Search() is called
            // below, so limits and paging must be set in between.
            SearchObject searchResults = CRM360SearchGetData(searchContext);

            //SearchResult Limiting process
            searchResults.EnforceLimits = true;
            //Set the warning limit to a high value so that the warning never shows
            searchResults.WarningLimit = 999999999;
            // The error limit is the application's maximum query size; the warning limit set above
            // is high enough that only this error limit applies in practice.
            searchResults.ErrorLimit = Milerel.CacheStore.Proxy.CachedApplicationParameter.GetParameterValue<int>("APP", "DEFAULT_MAX_QUERY_SIZE");
            if (searchResults.ErrorLimit == 0)
            {
                // A parameter value of 0 is treated as unset, so the limit falls back to 5000.
                searchResults.ErrorLimit = 5000;
            }

            //Set Column Name to not Convert to Api Properties
            searchResults.SetColumnNameToAPIProperties = false;

            //Since the Search Results does not return a valid, Milerel Paged Data grid,
            //we need to handle PAGING ourselves.
            //get the current PageNumber + Records Per Page
            int pageNumber = searchContext.PageNumber == 0 ? 1 : searchContext.PageNumber;
            // A zero page number becomes page 1, and a zero page size becomes 20 rows; for
            // example, a new context with both at 0 asks for rows 1 to 20.
            int pageSize = searchContext.PageSize == 0 ? 20 : searchContext.PageSize;
            searchResults.PageNumber = pageNumber;
            searchResults.RowsPerPage = pageSize;

            // The limit is copied to the output so the view can report it.
            searchOutput.ErrorLimit = searchResults.ErrorLimit;

            // This runs the query with all the filters, display columns, limits and paging set
            // above, and fills Results with the current page only.
            searchResults.Search();
            var viewModelList = new List<CRM360SearchResultVM>();

            // The lookup lists are only fetched when the page has rows; an empty search skips them
            // and returns an empty Results list.
            if (searchResults.Results.Count > 0)
            {
                // The "%" RecordType filter is reused for the class, status and branch lookups
                // inside the loop.
                var dictionary = new Dictionary<string, object> { { "RecordType", "%" } };
                // The class lookup is loaded once for the whole page and matched against each
                // row's CustomerClassCode.
                ICodeItemList clist = LookupManager.GetCodeList(new BusinessContext(searchContext.UserID, searchContext.ORGID, searchContext.ORGUNITID), LookupEnums.LookupType.LookupTable, "CustomerInfo.Customers.CustomerClassCode", dictionary);
                // This status list comes from the IndividualCustomers path and feeds
                // CustomerStatusText; the Customers status list fetched in the loop feeds
                // ConstituentStatus instead.
                List<LookUpTypeViewModel> customerStatusList = GetCodeListByProperty(searchContext.UserID, searchContext.ORGID, searchContext.ORGUNITID, "CustomerInfo.IndividualCustomers.CustomerStatusCode").Collection;

                // Rows are read by the captions given in CRM360SearchGetData, such as "Branch",
                // "AddressType" or "PrimaryWebRecord", so renaming a caption there means changing
                // the matching key here.
                for (int i = 0; i < searchResults.Results.Count; i++)
                {
                    // The raw code is the fallback shown as Class when no lookup entry matches,
                    // and a null code becomes an empty string.
                    string desc = searchResults.Results[i]["CustomerClassCode"].GetNullAsEmptyString();
                    // SingleOrDefault throws if the code list holds the same code twice, and
                    // returns null when nothing matches.
                    var item = clist.CodeList.SingleOrDefault(x => x.Code == searchResults.Results[i]["CustomerClassCode"].GetNullAsEmptyString());
                    if (item != null)
                    {
                        //Set CustomerClassCode with code description
                        desc = item.Description;
                    }

                    // Set Address Type with code description
                    string addressType = searchResults.Results[i]["AddressType"].GetNullAsEmptyString();
                    // An empty address type skips the lookup and stays empty.
                    if (!string.IsNullOrEmpty(addressType))
                    {
                        // This lookup is fetched again for every row that has an address type, and
                        // it matches codes without regard to case; when nothing matches, the raw
                        // code is kept.
                        LookUpTypeViewModel lkpAddressType = GetCodeListByProperty(searchContext.UserID, searchContext.ORGID, searchContext.ORGUNITID, "CustomerInfo.CustomerAddressDetails.AddressTypeCode").Collection.FirstOrDefault(c => c.Code.Equals(addressType, StringComparison.InvariantCultureIgnoreCase));
                        if (lkpAddressType != null)
                            addressType = lkpAddressType.Desc;
                    }

                    // Set Customer Status Text
                    string customerStatusCode = searchResults.Results[i]["CustomerStatusCode"].GetNullAsEmptyString();
                    string customerStatusText = string.Empty;
                    // A status of exactly "ACTIVE" leaves CustomerStatusText empty. Any other code
                    // gets its description, or stays empty if the list is null or has no match.
                    if (customerStatusCode != "ACTIVE")
                    {
                        if (customerStatusList != null)
                        {
                            var lkpCustomerStatus = customerStatusList.FirstOrDefault(c => c.Code == customerStatusCode);
                            if (lkpCustomerStatus != null)
                            {
                                customerStatusText = lkpCustomerStatus.Desc;
                            }
                        }
                    }
                    var searchStatus = searchResults.Results[i]["Status"].GetNullAsEmptyString();
                    // The status code list is fetched inside the loop, once per row, using the "%"
                    // dictionary.
                    var statusClist = LookupManager.GetCodeList(new BusinessContext(searchContext.UserID, searchContext.ORGID, searchContext.ORGUNITID), LookupEnums.LookupType.LookupTable, "CustomerInfo.Customers.CustomerStatusCode", dictionary).CodeList;
                    // The "Status" column is matched against this list with SingleOrDefault; when
                    // nothing matches, the raw status code stays in searchStatus.
                    var statusitem = statusClist.SingleOrDefault(x => x.Code == searchResults.Results[i]["Status"].GetNullAsEmptyString());
                    if (statusitem != null)
                    {
                        //Set Status with code description
                        searchStatus = statusitem.Description;
                    }

                    // The branch list is also fetched once per row, with a lookup on the Customers
                    // DRATATIXBranch property.
                    var branchClist = LookupManager.GetCodeList(new BusinessContext(searchContext.UserID, searchContext.ORGID, searchContext.ORGUNITID), LookupEnums.LookupType.LookupTable, "CustomerInfo.Customers.DRATATIXBranch", dictionary).CodeList;
                    var branch = branchClist.SingleOrDefault(x => x.Code == searchResults.Results[i]["Branch"].GetNullAsEmptyString());
                    // The raw branch code is the fallback when no description is found.
                    var searchBranch = searchResults.Results[i]["Branch"].GetNullAsEmptyString();
                    if (branch != null)
                    {
                        //Set Branch with code description
                        searchBranch = branch.Description;
                    }

                    DateTime birthdate = DateTime.MinValue;
                    String searchBirthDate = string.Empty;
                    // An unparseable or missing birth date, or one equal to DateTime.MinValue,
                    // leaves BirthDate empty; otherwise it is formatted with the current culture's
                    // short date pattern.
                    if (DateTime.TryParse(searchResults.Results[i]["BirthDate"].GetNullAsEmptyString(), out birthdate) && birthdate != DateTime.MinValue)
                        searchBirthDate = birthdate.ToShortDateString();

                    // TitleName is LabelName alone when Nickname is empty or equals FirstName;
                    // otherwise the nickname is appended in brackets. For example, LabelName "Jane
                    // Doe" with Nickname "Janie" and FirstName "Jane" gives "Jane Doe (Janie)".
                    // Mcid is a direct string cast, and Scid uses Convert.ToInt32, which turns a
                    // null into 0.
                    viewModelList.Add(new CRM360SearchResultVM()
                    {
                        Mcid = (string)searchResults.Results[i]["MasterCustomerId"],
                        Scid = Convert.ToInt32(searchResults.Results[i]["SubCustomerId"]),
                        LastFirstName = searchResults.Results[i]["LastFirstName"].GetNullAsEmptyString(),
                        LabelName = searchResults.Results[i]["LabelName"].GetNullAsEmptyString(),
                        TitleName = string.IsNullOrEmpty(searchResults.Results[i]["Nickname"].GetNullAsEmptyString()) || searchResults.Results[i]["Nickname"].GetNullAsEmptyString() == searchResults.Results[i]["FirstName"].GetNullAsEmptyString() ? searchResults.Results[i]["LabelName"].GetNullAsEmptyString() : searchResults.Results[i]["LabelName"].GetNullAsEmptyString() + " (" + searchResults.Results[i]["Nickname"].GetNullAsEmptyString() + ")",
                        City = searchResults.Results[i]["City"].GetNullAsEmptyString(),
                        State = searchResults.Results[i]["State"].GetNullAsEmptyString(),
                        Class = desc,
                        FormattedAddress = searchResults.Results[i]["PrimaryAddress"].GetNullAsEmptyString(),
                        AddressTypeCode = addressType,
                        PrimaryPhone = searchResults.Results[i]["PrimaryPhone"].GetNullAsEmptyString(),
                        PrimaryMobilePhone = searchResults.Results[i]["PrimaryMobilePhone"].GetNullAsEmptyString(),
                        PrimaryEmail = searchResults.Results[i]["PrimaryEmailAddress"].GetNullAsEmptyString(),
                        PrimaryWebRecord = searchResults.Results[i]["PrimaryWebRecord"].GetNullAsEmptyString(),
                        ImageId = (long)searchResults.Results[i]["ImageId"].GetNullAsZero(),
                        ImageURL = Utils.GetImageUrl((long)searchResults.Results[i]["ImageId"].GetNullAsZero(),
                                                                                searchResults.Results[i]["RecordType"].ToString()),
                        MiddleName = searchResults.Results[i]["MiddleName"].GetNullAsEmptyString(),
                        BirthDate = searchBirthDate,
                        ConstituentStatus = searchStatus,
                        Branch = searchBranch,
                        PrimaryJobTitle = searchResults.Results[i]["PrimaryJobTitle"].GetNullAsEmptyString(),
                        CustomerStatusText = customerStatusText
                    });
                }
            }

            // Add Additional Constituent info viewmodel
            searchOutput.Results = UpdateAddlInfoSearchResultsViewModel(searchContext, viewModelList);
            // This is the total record count of the query, not the number of rows on this page, so
            // paging controls can use it.
            searchOutput.SearchResultCount = searchResults.TotalRecordCount;
            return searchOutput;
        }

        /// <summary>
        /// Call SearchAddlConstituentInfo function to get Membership maximum Status Description of search result constituent and
        /// Primary Employer customer information.
        /// Update additional Consituent info with search result view model. 
        /// </summary>
        /// <param name="searchContext"></param>
        /// <param name="constituentList"></param>
        /// <returns></returns>
        private List<CRM360SearchResultVM> UpdateAddlInfoSearchResultsViewModel(CRM360SearchVM searchContext, List<CRM360SearchResultVM> constituentList)
        {
            // An empty list returns at once and skips the database call. Otherwise the keys are
            // joined as Mcid|Scid pairs, each followed by a comma; for example,
            // "000123|0,000456|1,".
            if (constituentList.Count == 0)
                return constituentList;

            // Get comma seperated list from the constituent list with constituent master id and subcustomer id
            var constituentListStr = string.Join(",",
                    constituentList.Select(constituentInfo => constituentInfo.Mcid + '|' + constituentInfo.Scid).ToList()) + ',';

            // Call the SearchAddlConstituentInfo Function
            var searchAddlConstituentInfo = Milerel.API.Generated.DatabaseInfo.Functions.TableValued
                                                 .SearchAddlConstituentInfo.GetData(new BusinessContext(searchContext.UserID, searchContext.ORGID, searchContext.ORGUNITID),
                                                                                    searchContext.ORGID,
                                                                                    searchContext.ORGUNITID,
                                                                                    constituentListStr);

            // When the function returns nothing, the rows keep the membership and employer values
            // they already had.
            if (searchAddlConstituentInfo != null && searchAddlConstituentInfo.Count > 0)
            {
                foreach (CRM360SearchResultVM constituentInfo in constituentList)
                {
                    // A row matches only when both the master and sub customer IDs agree, because
                    // one master ID can appear with several sub IDs.
                    var searchResult = searchAddlConstituentInfo.Find(obj => (obj.MasterCustomerId == constituentInfo.Mcid &&
                                                                       obj.SubCustomerId == constituentInfo.Scid));
                    if (searchResult != null)
                    {
                        // A blank or whitespace-only description gives an empty MembershipStatus.
                        if(searchResult.StatusDescription.Trim().Length > 0)
                        {
                            // The description is lowercased and followed by " Member"; for
                            // example, "GOLD" becomes "gold Member".
                            constituentInfo.MembershipStatus = searchResult.StatusDescription.ToLower() + " Member";
                        }
                        else
                        {
                            constituentInfo.MembershipStatus = "";
                        }
                        
                        // Employer fields are copied only for rows that matched; rows without a
                        // match keep their defaults.
                        constituentInfo.PrimaryEmployerMcid = searchResult.PrimaryMasterCustomerId;
                        constituentInfo.PrimaryEmployerScid = searchResult.PrimarySubCustomerId;
                        constituentInfo.PrimaryEmployerLabelName = searchResult.PrimaryEmployerLabelName;
                    }
                }
            }

            // The same list instance is changed in place and returned, so the caller's
            // viewModelList and the return value are one object.
            return constituentList;
        }

        /// <summary>
        /// Pull the Search Results from the API into a DataSet
        /// </summary>
        /// <param name="searchContext"></param>
        /// <returns></returns>
        private SearchObject CRM360SearchGetData(CRM360SearchVM searchContext)
        {
            // The same context is used for the Customers collection and for the search object, so
            // both run as the user, org and org unit stored in the search context.
            var ctx = new BusinessContext(searchContext.UserID, searchContext.ORGID, searchContext.ORGUNITID);
            //Create a new 'collection' for the Customers Object.
            BusinessObjectCollection customerIndividualCollection = Global.GetCollectionReadOnly(ctx, "CustomerInfo.Customers");

            //Get a new Search Object from the Framework
            SearchObject searchResults = Global.GetSearchObject(ctx);

            //Set the Target Property of the 'Customers' collection to the Serch (so the collection generates the XML)
            searchResults.Target = customerIndividualCollection;

            //Populate the Search Properties collection with the SEARCH-ABLE database columns
            searchResults.Parameters.Add(GetSearchProperty("MasterCustomerId", "MasterCustomerId", QueryOperatorEnum.StringLike, true, true, true, 0, SortDirection.Ascending, searchContext.SearchMCID));
            // The arguments after the operator are useInQuery, showInQuery, showInResults and
            // sortOrder, so these first filters are always part of the query, even when their
            // value is empty.
            searchResults.Parameters.Add(GetSearchProperty("CustomerClassCode", "CustomerClassCode", QueryOperatorEnum.StringLike, true, true, true, 0, SortDirection.Ascending, searchContext.CustomerClass));
            // Email uses StringEQ, an exact match, while most other filters use StringLike.
            searchResults.Parameters.Add(GetSearchProperty("PrimaryEmailAddress", "PrimaryEmailAddress", QueryOperatorEnum.StringEQ, true, true, true, 0, SortDirection.Ascending, searchContext.SearchEmail));
            // RecordType is limited to the values "I,C" on every search; the caller cannot change
            // this.
            searchResults.Parameters.Add(GetSearchProperty("RecordType", "RecordType", QueryOperatorEnum.In, true, true, true, 0, SortDirection.Ascending, "I,C"));
            
            //
            //Note: Collections like Individual Customer creates property name = "Collection Name" + "Property Name", Example- IndividualCustomerInfo.MiddleName
            //
            if(!string.IsNullOrEmpty(searchContext.SearchMiddleName))
            {
                // When the middle name is empty, the property is still added with useInQuery and
                // showInQuery false, so MiddleName remains a result column without filtering.
                // Branch, birth date, status and country use the same pattern.
                searchResults.Parameters.Add(GetSearchProperty("IndividualCustomerInfo.MiddleName", "MiddleName", QueryOperatorEnum.StringLike, true, true, true, 0, SortDirection.Ascending, searchContext.SearchMiddleName));
            }
            else
                searchResults.Parameters.Add(GetSearchProperty("IndividualCustomerInfo.MiddleName", "MiddleName", QueryOperatorEnum.StringLike, false, false, true, 0, SortDirection.Ascending, searchContext.SearchMiddleName));
            
            if (!string.IsNullOrEmpty(searchContext.SearchBranch))
            {
                // The caption "Branch" is the key used to read the branch column back from each
                // result row.
                searchResults.Parameters.Add(GetSearchProperty("DRATATIXBranch", "Branch", QueryOperatorEnum.StringLike, true, true, true, 0, SortDirection.Ascending, searchContext.SearchBranch));
            }
            else
                searchResults.Parameters.Add(GetSearchProperty("DRATATIXBranch", "Branch", QueryOperatorEnum.StringLike, false, false, true, 0, SortDirection.Ascending, searchContext.SearchBranch));

            // DateTime.MinValue means no birth date was entered; otherwise the date is sent as a
            // short date string and compared with StringLike.
            if (searchContext.SearchBirthDate != DateTime.MinValue)
            {
                searchResults.Parameters.Add(GetSearchProperty("IndividualCustomerInfo.BirthDate", "BirthDate", QueryOperatorEnum.StringLike, true, true, true, 0, SortDirection.Ascending, searchContext.SearchBirthDate.ToShortDateString()));
            }
            else
                searchResults.Parameters.Add(GetSearchProperty("IndividualCustomerInfo.BirthDate", "BirthDate", QueryOperatorEnum.StringLike, false, false, true, 0, SortDirection.Ascending, searchContext.SearchBirthDate.ToShortDateString()));

            if (!string.IsNullOrEmpty(searchContext.SearchStatus))
            {
                // The caption "Status" here is the column read as searchStatus; a second
                // CustomerStatusCode property below, with the caption "CustomerStatusCode", feeds
                // CustomerStatusText.
                searchResults.Parameters.Add(GetSearchProperty("CustomerStatusCode", "Status", QueryOperatorEnum.StringLike, true, true, true, 0, SortDirection.Ascending, searchContext.SearchStatus));
            }
            else
                searchResults.Parameters.Add(GetSearchProperty("CustomerStatusCode", "Status", QueryOperatorEnum.StringLike, false, false, true, 0, SortDirection.Ascending, searchContext.SearchStatus));

            // The test is reversed compared with the blocks above, but the effect is the same: an
            // empty country adds a display-only property.
            if (string.IsNullOrEmpty(searchContext.SearchCountry))
            {
                searchResults.Parameters.Add(GetSearchProperty("PrimaryAddress.Address.CountryCode", "Country", QueryOperatorEnum.StringLike, false, false, true, 0, SortDirection.Ascending, searchContext.SearchCountry));
            }
            else
            {
                searchResults.Parameters.Add(GetSearchProperty("PrimaryAddress.Address.CountryCode", "Country", QueryOperatorEnum.StringLike, true, true, true, 0, SortDirection.Ascending, searchContext.SearchCountry));
            }

            // Phone is added only when it has a value, so with no phone there is no
            // SearchPhoneAddress column at all.
            if (!string.IsNullOrEmpty(searchContext.SearchPhone))
            {
                searchResults.Parameters.Add(GetSearchProperty("Communications.SearchPhoneAddress", "SearchPhoneAddress", QueryOperatorEnum.StringEQ, true, true, true, 0, SortDirection.Ascending, searchContext.SearchPhone));
            }

            // Free text is matched as a prefix on six columns, each through AddUnionSQLFilter; for
            // example, "Smi" becomes the pattern "Smi%". An empty string adds none of these
            // filters.
            if (!string.IsNullOrEmpty(searchContext.SearchString))
            {
                searchResults.AddUnionSQLFilter("CUSTOMER.LAST_FIRST_NAME", "like", string.Format("{0}%", searchContext.SearchString));
                searchResults.AddUnionSQLFilter("PrimaryAddressAddress.City", "like", string.Format("{0}%", searchContext.SearchString));
                searchResults.AddUnionSQLFilter("PrimaryAddressAddress.STATE", "like", string.Format("{0}%", searchContext.SearchString));
                searchResults.AddUnionSQLFilter("CUSTOMER.PRIMARY_JOB_TITLE", "like", string.Format("{0}%", searchContext.SearchString));
                searchResults.AddUnionSQLFilter("PrimaryAddressAddress.POSTAL_CODE", "like", string.Format("{0}%", searchContext.SearchString));
                searchResults.AddUnionSQLFilter("Aliases.Search_Name", "like", string.Format("{0}%", searchContext.SearchString));
            }

            //Adding search properties:  Not for Search. Display Columns Only
            searchResults.Parameters.Add(GetSearchProperty("PrimaryPhone", "PrimaryPhone", QueryOperatorEnum.StringLike, false, false, true, 0, SortDirection.Ascending, string.Empty));
            // These properties all have useInQuery false and an empty value, so they only add
            // display columns that the result mapping reads by caption.
            searchResults.Parameters.Add(GetSearchProperty("PrimaryMobilePhone", "PrimaryMobilePhone", QueryOperatorEnum.StringLike, false, false, true, 0, SortDirection.Ascending, string.Empty));
            searchResults.Parameters.Add(GetSearchProperty("SubCustomerId", "SubCustomerId", QueryOperatorEnum.StringLike, false, false, true, 0, SortDirection.Ascending, string.Empty));
            // LastFirstName and FirstName are the only properties given sortOrder 1; every other
            // property here uses 0.
            searchResults.Parameters.Add(GetSearchProperty("LastFirstName", "LastFirstName", QueryOperatorEnum.StringLike, false, false, true, 1, SortDirection.Ascending, string.Empty));
            searchResults.Parameters.Add(GetSearchProperty("FirstName", "FirstName", QueryOperatorEnum.StringLike, false, false, true, 1, SortDirection.Ascending, string.Empty));
            searchResults.Parameters.Add(GetSearchProperty("LabelName", "LabelName", QueryOperatorEnum.StringLike, false, false, true, 0, SortDirection.Ascending, string.Empty));
            searchResults.Parameters.Add(GetSearchProperty("Nickname", "Nickname", QueryOperatorEnum.StringLike, false, false, true, 0, SortDirection.Ascending, string.Empty));
            searchResults.Parameters.Add(GetSearchProperty("PrimaryJobTitle", "PrimaryJobTitle", QueryOperatorEnum.StringLike, false, false, true, 0, SortDirection.Ascending, string.Empty));
            // The PrimaryUrl property is read back under the caption "PrimaryWebRecord".
            searchResults.Parameters.Add(GetSearchProperty("PrimaryUrl", "PrimaryWebRecord", QueryOperatorEnum.StringLike, false, false, true, 0, SortDirection.Ascending, string.Empty));
            searchResults.Parameters.Add(GetSearchProperty("ImageId", "ImageId", QueryOperatorEnum.StringLike, false, false, true, 0, SortDirection.Ascending, string.Empty));
            searchResults.Parameters.Add(GetSearchProperty("CustomerStatusCode", "CustomerStatusCode", QueryOperatorEnum.StringLike, false, false, true, 0, SortDirection.Ascending, string.Empty));
            // The formatted address is read back under the caption "PrimaryAddress" and shown as
            // FormattedAddress.
            searchResults.Parameters.Add(GetSearchProperty("PrimaryAddress.Address.FormattedAddress", "PrimaryAddress", QueryOperatorEnum.StringLike, false, false, true, 0, SortDirection.Ascending, string.Empty));
            searchResults.Parameters.Add(GetSearchProperty("PrimaryAddress.AddressTypeCode", "AddressType", QueryOperatorEnum.StringLike, false, false, true, 0, SortDirection.Ascending, string.Empty));
            searchResults.Parameters.Add(GetSearchProperty("PrimaryAddress.Address.City", "City", QueryOperatorEnum.StringLike, false, false, true, 0, SortDirection.Ascending, string.Empty));
            searchResults.Parameters.Add(GetSearchProperty("PrimaryAddress.Address.State", "State", QueryOperatorEnum.StringLike, false, false, true, 0, SortDirection.Ascending, string.Empty));
            searchResults.Parameters.Add(GetSearchProperty("PrimaryAddress.Address.PostalCode", "PostalCode", QueryOperatorEnum.StringLike, false, false, true, 0, SortDirection.Ascending, string.Empty));
            // Aliases.SearchName is the only property with showInResults false, so it joins the
            // alias data without adding a result column.
            searchResults.Parameters.Add(GetSearchProperty("Aliases.SearchName", "SearchName", QueryOperatorEnum.StringLike, false, false, false, 0, SortDirection.Ascending, string.Empty));

            //Return the Search Object
            return searchResults;
        }

        /// <summary>
        /// Creates a Search Property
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
        private SearchProperty GetSearchProperty(string propertyName, string caption, QueryOperatorEnum queryOperator,
                                    bool useInQuery, bool showInQuery, bool showInResults, int sortOrder,
                                        SortDirection sortDirection, string searchValue)
        {
            // Each argument is copied to the matching SearchProperty member without any checks or
            // defaults.
            return new SearchProperty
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
