/*
 * Builds the committee search screen's view models: a search box carrying the class and status
 * code lists, and result lists. Both kinds can be cached in session under the base SessionKey plus
 * "." plus a vmPath. PopulateSearchResultsViewModel runs a search over a customer view list
 * filtered to record type "T" and maps each row to a CommitteeSearchResultVM, turning class,
 * status and address type codes into descriptions. GetSearchResultsViewModel saves the search
 * context under searchVMPath. GetSearchResultsViewModelMoreData then reloads that context, grows
 * its page size by 20 and searches again, so it must run after a results call has saved a context.
 */
namespace Milerel.Web.Repositories.Shared
{
	using Milerel.Web.Common;
	using Milerel.Web.Common.Models;
	using System;
	using System.Collections.Generic;
	using System.Linq;
	using Milerel.Web.Repositories.Shared.Interfaces;
	using Milerel.Web.Models.Core;
	using Milerel.Web.Models.Shared;
	using Milerel.Web.Models.Shared.Search;
	using Milerel.API.Core;
	using Milerel.CacheStore.Proxy;
	using Milerel.Web.Models.Shared.Search.Committee;

	/// <summary>
	/// Repository that uses the session state and session key it inherits from
	/// BaseControllerRepository, and the code list lookups called on this, to build committee
	/// search view models.
	/// </summary>
	public class CommitteeSearchRepository : Milerel.Web.Controllers.Core.BaseControllerRepository, ICommitteeSearchRepository
	{
		private Milerel.Logging.Logger _loggerObj = Milerel.Logging.LogManager.GetCurrentClassLogger();

		/// <summary>
		/// Get ViewModel for the body
		/// </summary>
		/// <param name="vmPath">path of the ViewModel in CompositeViewModel</param>
		/// <param name="persistState">true if to be persisted in session</param>
		/// <returns>ViewModel</returns>
		public CommitteeSearchVM GetSearchBoxViewModel(string vmPath, bool persistState)
		{
			CommitteeSearchVM viewModel = null;
			// With a SessionKey of "A" and a vmPath of "Box", the model is kept under "A.Box", so
			// different vmPaths on one page keep separate models.
			string sessionVmKey = base.SessionKey + "." + vmPath;
			if (persistState)
				viewModel = base.State.Session.Get<CommitteeSearchVM>(sessionVmKey);

			// Reached when persistState is false, or when nothing is stored under the key yet, so
			// a non-persisted model is rebuilt on every call.
			if (viewModel == null)
			{
				viewModel = new CommitteeSearchVM();
				viewModel.VmPath = vmPath;

				// Application parameter "CUS"/"CUSTOMER_ID_LENGTH", read as a short and passed to
				// the view on the model.
				viewModel.MasterCustomerIdLength = CachedApplicationParameter.GetParameterValue<short>("CUS", "CUSTOMER_ID_LENGTH");

				// Same "T" record type that CommitteeSearchGetData uses as its fixed RecordType
				// filter, passed here as the filter for both code list lookups.
				Dictionary<string, object> CodeValParams = new Dictionary<string, object>()
				{
						{ "RecordType","T"}
				};

				// The box lists use the logged-in user and current org and org unit from Utils,
				// while row decoding in PopulateSearchResultsViewModel uses the IDs carried on the
				// search context.
				viewModel.CommitteeClassList = this.GetCodeListByProperty(Milerel.Web.Common.Utils.LoggedInUserId
							, Milerel.Web.Common.Utils.CurrentOrgId
							, Milerel.Web.Common.Utils.CurrentOrgUnitId
							, "CustomerInfo.CommitteeCustomers.CustomerClassCode", CodeValParams).Collection;

				viewModel.CommitteeStatusList = this.GetCodeListByProperty(Milerel.Web.Common.Utils.LoggedInUserId
							, Milerel.Web.Common.Utils.CurrentOrgId
							, Milerel.Web.Common.Utils.CurrentOrgUnitId
							, "CustomerInfo.CommitteeCustomers.CustomerStatusCode", CodeValParams).Collection;

				// Stored only once both lists are filled, so a later persisted call gets the
				// complete model back without new lookups.
				if (persistState)
					base.State.Session.Set<CommitteeSearchVM>(sessionVmKey, viewModel);
			}

			return viewModel;
		}

		/// <summary>
		/// Get ViewModel for the body
		/// </summary>
		/// <param name="vmPath">path of the ViewModel in CompositeViewModel</param>
		/// <param name="persistState">true if to be persisted in session</param>
		/// <returns>ViewModel</returns>
		public SearchResults<CommitteeSearchResultVM> GetSearchResultsViewModel(string vmPath, bool persistState, CommitteeSearchVM searchContext, string searchVMPath)
		{
			string sessionVmKey = base.SessionKey + "." + vmPath;
			SearchResults<CommitteeSearchResultVM> viewModel = null;
			if (persistState)
				viewModel = base.State.Session.Get<SearchResults<CommitteeSearchResultVM>>(sessionVmKey);

			// On a session hit, searchContext is neither trimmed nor saved, and the stored results
			// are returned as they are.
			if (viewModel == null)
			{
				// SearchString is trimmed in place on the caller's context, so the trimmed text is
				// what gets searched and saved. It must not be null here.
				searchContext.SearchString = searchContext.SearchString.Trim();
				viewModel = PopulateSearchResultsViewModel(searchContext);
				viewModel.VmPath = vmPath;
				if (persistState)
					base.State.Session.Set<SearchResults<CommitteeSearchResultVM>>(sessionVmKey, viewModel);
				// Saved whether or not persistState is set, so that
				// GetSearchResultsViewModelMoreData can always reload the context under
				// searchVMPath.
				base.State.Session.Set<CommitteeSearchVM>(base.SessionKey + "." + searchVMPath, searchContext);

			}
			return viewModel;
		}

		/// <summary>
		/// Get ViewModel for the body
		/// </summary>
		/// <param name="vmPath">path of the ViewModel in CompositeViewModel</param>
		/// <param name="persistState">true if to be persisted in session</param>
		/// <returns>ViewModel</returns>
		public SearchResults<CommitteeSearchResultVM> GetSearchResultsViewModelMoreData(string vmPath, bool persistState, string searchVMPath)
		{
			// Reads the context saved by GetSearchResultsViewModel; if none was saved under this
			// key, searchContext is null and the next line throws.
			CommitteeSearchVM searchContext = base.State.Session.Get<CommitteeSearchVM>(base.SessionKey + "." + searchVMPath);
			// Each call adds 20 rows while PageNumber stays the same: 20 becomes 40, then 60. A
			// stored size of 0 becomes 20, and because the 0 default in
			// PopulateSearchResultsViewModel is also 20, that first call returns the same 20 rows.
			searchContext.PageSize = searchContext.PageSize + 20;

			// Results cached under the same vmPath are dropped, so the enlarged page is fetched.
			if (persistState)
				base.State.Session.Remove(base.SessionKey + "." + vmPath);
			// The enlarged context is saved again by GetSearchResultsViewModel, so the next call
			// grows from the new size.
			return GetSearchResultsViewModel(vmPath, persistState, searchContext, searchVMPath);
		}

		/// <summary>
		/// Virtual, so a subclass can replace how results are fetched and mapped. It builds the
		/// search, applies limits and paging, runs it, then decodes each returned row into the view
		/// model.
		/// </summary>
		public virtual SearchResults<CommitteeSearchResultVM> PopulateSearchResultsViewModel(CommitteeSearchVM searchContext)
		{
			SearchResults<CommitteeSearchResultVM> viewModel = new SearchResults<CommitteeSearchResultVM>();

			viewModel.SearchString = searchContext.SearchString;

			// populate the search results
			SearchObject searchResults = this.CommitteeSearchGetData(searchContext);

			// set a warning and maximum for processing which does a count on the query     
			searchResults.EnforceLimits = true;
			searchResults.WarningLimit = 999999999;   // issue a warning if > this limit 
			// Read before paging so that viewModel.ErrorLimit below reports the same cap that the
			// search enforces.
			searchResults.ErrorLimit = CachedApplicationParameter.GetParameterValue<int>("APP", "DEFAULT_MAX_QUERY_SIZE");
			if (searchResults.ErrorLimit == 0)
			{
				searchResults.ErrorLimit = 5000;   // no record found, so set max to 5000    
			}


			// note here we are settig some defaults
			searchResults.SetColumnNameToAPIProperties = false;
			// A page number of 0 means page 1 and a page size of 0 means 20. Page 1 with size 40
			// asks for the first 40 rows.
			Int32 PageNumber = (searchContext.PageNumber == 0) ? 1 : searchContext.PageNumber;
			Int32 PageSize = (searchContext.PageSize == 0) ? 20 : searchContext.PageSize;

			searchResults.PageNumber = PageNumber;
			searchResults.RowsPerPage = PageSize;

			viewModel.ErrorLimit = searchResults.ErrorLimit;
			searchResults.Search();


			// note the column names must match exactly the property names on the class
			List<CommitteeSearchResultVM> returnList = new List<CommitteeSearchResultVM>();

			// With no rows, Results is set to an empty list, never null.
			if (searchResults.Results.Count > 0)
			{
				int DataSetsCount = searchResults.Results.Count;
				Dictionary<string, object> CodeValParams = new Dictionary<string, object>()
				{
						{ "RecordType","T"}
				};

				// Each row that carries a code fetches its code list again, so a 40-row page can
				// make up to 120 lookups.
				for (int i = 0; i < DataSetsCount; i++)
				{
					// Get the value and decode if necessary (i.e Label file)
					string CustomerClassDesc = string.Empty;
					// A null or empty class code skips the lookup and leaves the description
					// empty. An unmatched code does the same.
					if (!string.IsNullOrEmpty(searchResults.Results[i]["CustomerClassCode"].GetNullAsEmptyString()))
					{
						// Codes match ignoring case under the invariant culture, so a row code
						// "abc" finds the list entry "ABC".
						LookUpTypeViewModel ClassCol = this.GetCodeListByProperty(searchContext.UserID
							, searchContext.ORGID
							, searchContext.ORGUNITID
							, "CustomerInfo.CommitteeCustomers.CustomerClassCode", CodeValParams).Collection.FirstOrDefault(c => c.Code.Equals(searchResults.Results[i]["CustomerClassCode"].GetNullAsEmptyString(), StringComparison.InvariantCultureIgnoreCase));
						if (ClassCol != null)
							CustomerClassDesc = ClassCol.Desc;
					}
					// Get the value and decode if necessary (i.e Label file)
					string CustomerStatusDesc = string.Empty;
					// Same rule as the class code: a missing or unmatched status code gives an
					// empty description.
					if (!string.IsNullOrEmpty(searchResults.Results[i]["CustomerStatusCode"].GetNullAsEmptyString()))
					{
						LookUpTypeViewModel StatusCol = this.GetCodeListByProperty(searchContext.UserID
							, searchContext.ORGID
							, searchContext.ORGUNITID
							, "CustomerInfo.CommitteeCustomers.CustomerStatusCode", CodeValParams).Collection.FirstOrDefault(c => c.Code.Equals(searchResults.Results[i]["CustomerStatusCode"].GetNullAsEmptyString(), StringComparison.InvariantCultureIgnoreCase));
						if (StatusCol != null)
							CustomerStatusDesc = StatusCol.Desc;
					}
					// Get the value and decode if necessary (i.e Label file)
					string AddressTypeDesc = string.Empty;
					// The row key is the caption "AddressType" that CommitteeSearchGetData gives
					// to AddressTypeCode; "PrimaryWebRecord" below is keyed by caption in the same
					// way.
					if (!string.IsNullOrEmpty(searchResults.Results[i]["AddressType"].GetNullAsEmptyString()))
					{
						LookUpTypeViewModel AddtTypeCol = this.GetCodeListByProperty(searchContext.UserID
							, searchContext.ORGID
							, searchContext.ORGUNITID
							, "CustomerInfo.CustomerAddressDetails.AddressTypeCode", CodeValParams).Collection.FirstOrDefault(c => c.Code.Equals(searchResults.Results[i]["AddressType"].GetNullAsEmptyString(), StringComparison.InvariantCultureIgnoreCase));
						if (AddtTypeCol != null)
							AddressTypeDesc = AddtTypeCol.Desc;
					}
					// Class, Status and AddressTypeCode get the decoded descriptions, not the raw
					// codes. ImageId falls back to 0 through GetNullAsZero, and the same id, with
					// the row's RecordType, builds ImageURL.
					returnList.Add(new CommitteeSearchResultVM()
					{
						Mcid = (string)searchResults.Results[i]["MasterCustomerId"],
						Scid = Convert.ToInt32(searchResults.Results[i]["SubCustomerId"]),
						LabelName = searchResults.Results[i]["LabelName"].GetNullAsEmptyString(),
						City = searchResults.Results[i]["City"].GetNullAsEmptyString(),
						State = searchResults.Results[i]["State"].GetNullAsEmptyString(),
						Class = CustomerClassDesc,
						Status = CustomerStatusDesc,
						FormattedAddress = searchResults.Results[i]["PrimaryAddress"].GetNullAsEmptyString(),
						AddressTypeCode = AddressTypeDesc,
						PrimaryEmail = searchResults.Results[i]["PrimaryEmailAddress"].GetNullAsEmptyString(),
						PrimaryPhone = searchResults.Results[i]["PrimaryPhone"].GetNullAsEmptyString(),
						PrimaryMobilePhone = searchResults.Results[i]["PrimaryMobilePhone"].GetNullAsEmptyString(),
						PrimaryWebRecord = searchResults.Results[i]["PrimaryWebRecord"].GetNullAsEmptyString(),
						ImageId = (long)searchResults.Results[i]["ImageId"].GetNullAsZero(),
						ImageURL = Milerel.Web.Common.Utils.GetImageUrl((long)searchResults.Results[i]["ImageId"].GetNullAsZero(), searchResults.Results[i]["RecordType"].ToString()),
						PrimaryJobTitle = searchResults.Results[i]["PrimaryJobTitle"].GetNullAsEmptyString(),
						PrimaryContactPrimaryPhone = searchResults.Results[i]["PrimaryContactPrimaryPhone"].GetNullAsEmptyString(),
						PrimaryContactPrimaryMobilePhone = searchResults.Results[i]["PrimaryContactPrimaryMobilePhone"].GetNullAsEmptyString(),
						PrimaryContactPrimaryEmailAddress = searchResults.Results[i]["PrimaryContactPrimaryEmailAddress"].GetNullAsEmptyString(),
						PrimaryContactLabelName = searchResults.Results[i]["PrimaryContactLabelName"].GetNullAsEmptyString()
					});

				}// end for
			}
			viewModel.Results = returnList;

			// Taken from the search object rather than from returnList.Count, which only holds the
			// requested page.
			viewModel.SearchResultCount = searchResults.TotalRecordCount;

			return viewModel;
		}

		/// <summary>
		/// Builds the search but does not run it. The target is a read-only collection of
		/// "CustomerInfo.CustomerPrimaryContactAddressViewList" under the context's user, org and
		/// org unit.
		/// </summary>
		private SearchObject CommitteeSearchGetData(CommitteeSearchVM searchContext)
		{
			BusinessContext context = new BusinessContext(searchContext.UserID, searchContext.ORGID, searchContext.ORGUNITID);
			BusinessObjectCollection target = Global.GetCollectionReadOnly(context, "CustomerInfo.CustomerPrimaryContactAddressViewList");

			SearchObject search = Global.GetSearchObject(context);
			search.Target = target;


			// Query filters are MasterCustomerId and class with Equal, status with StartsWith,
			// LabelName with Contains, and a fixed RecordType of "T"; each of these is flagged for
			// use in the query.
			search.Parameters.Add(this.GetSearchProperty("MasterCustomerId", "MasterCustomerId", TIMSS.Enumerations.QueryOperatorEnum.Equal, true, true, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.SearchMCID));
			search.Parameters.Add(this.GetSearchProperty("CustomerClassCode", "CustomerClassCode", TIMSS.Enumerations.QueryOperatorEnum.Equal, true, true, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.CommitteeClass));
			// StartsWith lets a partial status value match, while class must match in full.
			search.Parameters.Add(this.GetSearchProperty("CustomerStatusCode", "CustomerStatusCode", TIMSS.Enumerations.QueryOperatorEnum.StartsWith, true, true, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.CommitteeStatus));

			// From here down to PrimaryContactWebRecord, properties have useInQuery false and an
			// empty value, and are only requested as result columns for the row mapping.
			search.Parameters.Add(this.GetSearchProperty("ImageId", "ImageId", TIMSS.Enumerations.QueryOperatorEnum.Equal, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, string.Empty));
			search.Parameters.Add(this.GetSearchProperty("SubCustomerId", "SubCustomerId", TIMSS.Enumerations.QueryOperatorEnum.Equal, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, string.Empty));
			search.Parameters.Add(this.GetSearchProperty("LabelName", "LabelName", TIMSS.Enumerations.QueryOperatorEnum.Contains, true, true, true, 0, TIMSS.Enumerations.SortDirection.None, searchContext.SearchString));
			search.Parameters.Add(this.GetSearchProperty("State", "State", TIMSS.Enumerations.QueryOperatorEnum.Equal, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, string.Empty));
			search.Parameters.Add(this.GetSearchProperty("City", "City", TIMSS.Enumerations.QueryOperatorEnum.Equal, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, string.Empty));
			search.Parameters.Add(this.GetSearchProperty("AddressTypeCode", "AddressType", TIMSS.Enumerations.QueryOperatorEnum.Equal, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, string.Empty));
			search.Parameters.Add(this.GetSearchProperty("PrimaryJobTitle", "PrimaryJobTitle", TIMSS.Enumerations.QueryOperatorEnum.Equal, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, string.Empty));
			search.Parameters.Add(this.GetSearchProperty("PrimaryAddress", "PrimaryAddress", TIMSS.Enumerations.QueryOperatorEnum.Equal, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, string.Empty));
			search.Parameters.Add(this.GetSearchProperty("PrimaryPhone", "PrimaryPhone", TIMSS.Enumerations.QueryOperatorEnum.Equal, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, string.Empty));
			search.Parameters.Add(this.GetSearchProperty("PrimaryMobilePhone", "PrimaryMobilePhone", TIMSS.Enumerations.QueryOperatorEnum.Equal, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, string.Empty));
			search.Parameters.Add(this.GetSearchProperty("PrimaryEmailAddress", "PrimaryEmailAddress", TIMSS.Enumerations.QueryOperatorEnum.Equal, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, string.Empty));
			search.Parameters.Add(this.GetSearchProperty("PrimaryContactPrimaryPhone", "PrimaryContactPrimaryPhone", TIMSS.Enumerations.QueryOperatorEnum.Equal, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, string.Empty));
			search.Parameters.Add(this.GetSearchProperty("PrimaryContactPrimaryMobilePhone", "PrimaryContactPrimaryMobilePhone", TIMSS.Enumerations.QueryOperatorEnum.Equal, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, string.Empty));
			search.Parameters.Add(this.GetSearchProperty("PrimaryContactPrimaryEmailAddress", "PrimaryContactPrimaryEmailAddress", TIMSS.Enumerations.QueryOperatorEnum.Equal, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, string.Empty));
			search.Parameters.Add(this.GetSearchProperty("PrimaryContactLabelName", "PrimaryContactLabelName", TIMSS.Enumerations.QueryOperatorEnum.Equal, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, string.Empty));
			search.Parameters.Add(this.GetSearchProperty("PrimaryContactWebRecord", "PrimaryWebRecord", TIMSS.Enumerations.QueryOperatorEnum.Equal, false, false, true, 0, TIMSS.Enumerations.SortDirection.None, string.Empty));
			// Fixes every search to record type "T", matching the filter used for the code lists.
			search.Parameters.Add(this.GetSearchProperty("RecordType", "RecordType", TIMSS.Enumerations.QueryOperatorEnum.Equal, true, true, true, 0, TIMSS.Enumerations.SortDirection.None, "T"));

			return search;
		}

		/// <summary>
		/// Maps its arguments one-to-one onto a new SearchProperty. Every call in this class passes
		/// sort order 0 and SortDirection.None, so no sort is requested.
		/// </summary>
		private SearchProperty GetSearchProperty(string propertyName, string caption, TIMSS.Enumerations.QueryOperatorEnum queryOperator
			, bool useInQuery, bool showInQuery, bool showInResults, int sortOrder, TIMSS.Enumerations.SortDirection sortDirection, string searchValue)
		{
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
