/*
 * Runs the meeting product search for a web page: it builds a search-box view model with its code
 * lists, turns a search context into a paged list of result rows, and serves a "load more" request
 * by widening the page. The search-box model and the result list are kept in session under
 * SessionKey + "." + vmPath. The search context is saved under SessionKey + "." + searchVMPath
 * every time results are computed. GetSearchResultsViewModelMoreData reads that saved context, so
 * it needs an earlier GetSearchResultsViewModel call with the same searchVMPath.
 * PopulateSearchResultsViewModel runs the query built by MeetingSearchGetData and maps each row to
 * a MeetingSearchResultVM, adding lookup descriptions and a list price from GetProductListPrice.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using TIMSS.Common;
using Milerel.API.Core;
using Milerel.API.Generated;
using Milerel.CacheStore.Proxy;
using Milerel.Logging;
using Milerel.Web.Common;
using Milerel.Web.Common.Models;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.Search;

using Milerel.Web.Models.Shared.Search.Meeting;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.UI.Action;
using TIMSS.Enumerations;
using CachedApplicationCode = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode;
using CachedApplicationOrganization = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganization;
using CachedApplicationCurrency = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCurrency;
using ProductRateCodes = Milerel.API.Generated.ProductInfo.ProductRateCodes;
using ProductPricingList = Milerel.API.Generated.ProductInfo.ProductPricingList;
using ProductPricing = Milerel.API.Generated.ProductInfo.ProductPricing;
using Utils = Milerel.Web.Common.Utils;

namespace Milerel.Web.Repositories.Shared
{
    /// <summary>
    /// Session-backed repository for meeting product search. Its lookup and parameter helpers come
    /// from BaseControllerRepository.
    /// </summary>
    public class MeetingSearchRepository : BaseControllerRepository, IMeetingSearchRepository
    {
        private Milerel.Logging.Logger _loggerObj = Milerel.Logging.LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Explicit interface implementation that passes all three arguments unchanged to the
        /// public method of the same name.
        /// </summary>
        SearchResults<MeetingSearchResultVM> IMeetingSearchRepository.GetSearchResultsViewModelMoreData(string vmPath, bool persistState, string searchVMPath)
        {
            // Callers through the interface get the public load-more method below.
            return GetSearchResultsViewModelMoreData(vmPath, persistState, searchVMPath);
        }

        /// <summary>
        /// With persistState, a model already in session is returned as it is and its code lists
        /// are not fetched again. Otherwise a new model is built, and it is written back to session
        /// only when persistState is true. Without persistState, every call rebuilds the model.
        /// </summary>
        public MeetingSearchVM GetSearchBoxViewModel(string vmPath, bool persistState)
        {
            MeetingSearchVM searchVM = null;
            string sessionKey = this.SessionKey + "." + vmPath;
            if (persistState)
                searchVM = this.State.Session.Get<MeetingSearchVM>(sessionKey);

            if (searchVM == null)
            {
                searchVM = new MeetingSearchVM();
                searchVM.VmPath = vmPath;
                // The customer ID length is read as a short from the CUS parameter
                // CUSTOMER_ID_LENGTH.
                searchVM.MasterCustomerIdLength = CachedApplicationParameter.GetParameterValue<short>("CUS", "CUSTOMER_ID_LENGTH");

                // The Subsystem = MTG filter narrows the product class and product type lists
                // only. The event format list is fetched without it.
                var filters = new Dictionary<string, object> { { "Subsystem", "MTG" } };
                searchVM.ProductClassList = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "ProductInfo.Products.ProductClassCode", filters).Collection;
                searchVM.ProductTypeList = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "ProductInfo.Products.ProductTypeCode", filters).Collection;
                searchVM.EventFormatList = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "MeetingInfo.MeetingProducts.EventFormatCode").Collection;

                if (persistState)
                    this.State.Session.Set<MeetingSearchVM>(sessionKey, searchVM);

            }
            return searchVM;

        }


        /// <summary>
        /// When persistState is true and results already sit in session under vmPath, they are
        /// returned and searchContext is ignored. Otherwise the search runs and its results are
        /// cached, but only when persistState is true.
        /// </summary>
        public SearchResults<MeetingSearchResultVM> GetSearchResultsViewModel(string vmPath, bool persistState, MeetingSearchVM searchContext, string searchVMPath)
        {
            string sessionKey = this.SessionKey + "." + vmPath;
            SearchResults<MeetingSearchResultVM> meetingSearchResultsVM = null;

            if (persistState)
                meetingSearchResultsVM = this.State.Session.Get<SearchResults<MeetingSearchResultVM>>(sessionKey);

            if (meetingSearchResultsVM == null)
            {
                // SearchString must not be null here, because Trim is called on it. The trimmed
                // value is written back into the context, so the copy saved at the end holds it
                // too.
                searchContext.SearchString = searchContext.SearchString.Trim();
                meetingSearchResultsVM = this.PopulateSearchResultsViewModel(searchContext);
                meetingSearchResultsVM.VmPath = vmPath;

                if (persistState)
                    this.State.Session.Set<SearchResults<MeetingSearchResultVM>>(sessionKey, meetingSearchResultsVM);

                // This context is saved whatever persistState is. The load-more method reads it
                // back from this key.
                this.State.Session.Set<MeetingSearchVM>(this.SessionKey + "." + searchVMPath, searchContext);
            }
            return meetingSearchResultsVM;
            
        }

        /// <summary>
        /// Each call adds 20 rows to the saved context's PageSize and searches again with the page
        /// number unchanged. For example, a saved PageSize of 20 becomes 40, so page 1 returns up
        /// to 40 rows. The larger size is kept because GetSearchResultsViewModel saves the changed
        /// context again. A null reference follows if no context was saved under searchVMPath.
        /// </summary>
        public SearchResults<MeetingSearchResultVM> GetSearchResultsViewModelMoreData(string vmPath, bool persistState, string searchVMPath)
        {
            MeetingSearchVM meetingSearchVM = this.State.Session.Get<MeetingSearchVM>(this.SessionKey + "." + searchVMPath);
            meetingSearchVM.PageSize = meetingSearchVM.PageSize + 20;
            // Results cached under vmPath are dropped, so the larger page is fetched.
            if (persistState)
                this.State.Session.Remove(this.SessionKey + "." + vmPath);
            return GetSearchResultsViewModel(vmPath, persistState, meetingSearchVM, searchVMPath);



        }

        /// <summary>
        /// Virtual, so a subclass can change how results are built. It runs the query first, then
        /// loads the lookup tables, then maps the rows on the current page.
        /// </summary>
        public virtual SearchResults<MeetingSearchResultVM> PopulateSearchResultsViewModel(MeetingSearchVM searchContext)
        {
            var searchResults = new SearchResults<MeetingSearchResultVM>();
            searchResults.SearchString = searchContext.SearchString;
          
            SearchObject searchObject = MeetingSearchGetData(searchContext);

            searchObject.EnforceLimits = true;
            // The warning limit is set to a fixed large number. The error limit comes next from
            // the APP parameter.
            searchObject.WarningLimit = 999999999;

            searchObject.ErrorLimit = CachedApplicationParameter.GetParameterValue<int>("APP", "DEFAULT_MAX_QUERY_SIZE");

            // A DEFAULT_MAX_QUERY_SIZE of zero falls back to 5000. The limit in force is copied to
            // the results so the page can show it.
            if (searchObject.ErrorLimit == 0)
            {
                searchObject.ErrorLimit = 5000;
            }
           
            // Rows are read below by the captions given in MeetingSearchGetData, such as
            // "ProductType" and "LongName".
            searchObject.SetColumnNameToAPIProperties = false;
            // A page number of 0 becomes 1, and a page size of 0 becomes 20.
            int pageNo = (searchContext.PageNumber == 0) ? 1 : searchContext.PageNumber;
            int rowsPerPage = (searchContext.PageSize == 0) ? 20 : searchContext.PageSize;

            searchObject.PageNumber = pageNo;
            searchObject.RowsPerPage = rowsPerPage;
            searchResults.ErrorLimit = searchObject.ErrorLimit;
            searchObject.Search();



            // The lookups use the user and organization IDs carried in the search context. The
            // price lookup further down uses the logged-in user's IDs from Utils instead.
            BusinessContext businessContext = new BusinessContext(searchContext.UserID, searchContext.ORGID, searchContext.ORGUNITID);

            // ToDictionary throws on a repeated code, so each lookup list must have unique codes.
            List<LookUpTypeViewModel> productTypeList = GetCodeListByProperty(searchContext.UserID, searchContext.ORGID, searchContext.ORGUNITID, "ProductInfo.Products.ProductTypeCode",
                                                            new Dictionary<string, object> { { "Subsystem", "MTG" }, { "Type", "PRODUCT_TYPE" } }).Collection;
            // Lookup Values for Product Type          
            Dictionary<string, string> productTypeDict = productTypeList.ToDictionary(lookup => lookup.Code, lookup => lookup.Desc);

            List<LookUpTypeViewModel> productStatusList = GetCodeListByProperty(searchContext.UserID, searchContext.ORGID, searchContext.ORGUNITID, "ProductInfo.Products.ProductStatusCode",
                                                           new Dictionary<string, object> { { "Subsystem", "ORD" }, { "Type", "PRODUCT_STATUS" } }).Collection;

            Dictionary<string, string> productStatusDict = productStatusList.ToDictionary(lookup => lookup.Code, lookup => lookup.Desc);
            List<LookUpTypeViewModel> productClassList  = GetCodeListByProperty(searchContext.UserID, searchContext.ORGID, searchContext.ORGUNITID, "ProductInfo.Products.ProductClassCode",
                                                            new Dictionary<string, object> { { "Subsystem", "MTG" }, { "Type", "PRODUCT_CLASS_CODE" } }).Collection;
            
            Dictionary<string, string> productClassDict = productClassList.ToDictionary(lookup => lookup.Code, lookup => lookup.Desc);
            // Lookup Values for Meeting Time Zone Code      
            Dictionary<string, string> meetingProductTimeZoneCodeDict = CachedApplicationCode.GetCachedData(businessContext, "MTG", "TIME_ZONE").ToDictionary(code => code.Code, code => code.Option3);


            // The default currency is the current organization's currency. Its format string is
            // built once here and reused for every row's price.
            string defaultCurrencyCode = CachedApplicationOrganization.GetCachedData(businessContext, Utils.CurrentOrgId).CurrencyCode;
            string defaultCurrencyFormat = GetCurrencyFormat(defaultCurrencyCode);
            var meetingSearchResults = new List<MeetingSearchResultVM>();
            if (searchObject.Results.Count > 0)
            {


                // TryGetValue leaves the description null when a row's code is not in the lookup.
                // GetNullAsEmptyString then turns it into an empty string, except for TimeZone,
                // which is assigned without that step and so can stay null.
                for (int i = 0; i < searchObject.Results.Count; i++)
                {

                    string productType, productStatus, productClass, meetingProductTimeZoneCode;

                    // Get the Product Type from the look up table
                    productTypeDict.TryGetValue(searchObject.Results[i]["ProductType"].GetNullAsEmptyString(), out productType);
                    // Get the Product Status from the look up table
                    productStatusDict.TryGetValue(searchObject.Results[i]["ProductStatus"].GetNullAsEmptyString(), out productStatus);
                    // Get the Product Class Description
                    productClassDict.TryGetValue(searchObject.Results[i]["ProductClass"].GetNullAsEmptyString(), out productClass);
                    // Get the Time Zone from the look up table based on the TimeZoneCode
                    meetingProductTimeZoneCodeDict.TryGetValue(searchObject.Results[i]["TimeZoneCode"].GetNullAsEmptyString(), out meetingProductTimeZoneCode);

                    // Each row triggers its own price lookup, which is two collection fills per
                    // product.
                    string listPrice = GetProductListPrice(new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId),
                                                           searchObject.Results[i]["ProductId"].ToString(), defaultCurrencyFormat, defaultCurrencyCode);
                    // Flags are true only for the exact value "Y". SpaceAvailable is Capacity
                    // minus Registrations, so 100 and 37 give 63. WaitListAvailable is worked out
                    // the same way from the wait-list columns. The image URL depends on the
                    // Subsystem column and on whether MeetingProduct_DRATATIXCccFlag equals "Y".
                    meetingSearchResults.Add(new MeetingSearchResultVM
                    {

                        ProductId = Convert.ToInt64(searchObject.Results[i]["ProductId"]),
                        ParentProduct = searchObject.Results[i]["ParentProduct"].GetNullAsEmptyString(),
                        ProductCode = searchObject.Results[i]["ProductCode"].GetNullAsEmptyString(),
                        ProductClass = productClass.GetNullAsEmptyString(),
                        ProductType = productType.GetNullAsEmptyString(),
                        ProductName = searchObject.Results[i]["LongName"].GetNullAsEmptyString(),
                        BeginDateTime = searchObject.Results[i]["StartDate"].GetNullAsDefaultDate(),
                        EndDateTime = searchObject.Results[i]["EndDate"].GetNullAsDefaultDate(),
                        ProductStatus = productStatus.GetNullAsEmptyString(),
                        MemberOnlyFlag = (searchObject.Results[i]["MembersOnly"].ToString() == "Y") ? true : false,
                        MasterProductFlag = (searchObject.Results[i]["MasterProduct"].ToString() == "Y") ? true : false,
                        Location = searchObject.Results[i]["Location"].GetNullAsEmptyString(),
                        LastRegistrationDate = searchObject.Results[i]["LastRegistrationDate"].GetNullAsDefaultDate(),
                        LastRefundDate = searchObject.Results[i]["LastRefundDate"].GetNullAsDefaultDate(),
                        AvailableToOrderFlag = (searchObject.Results[i]["AvailableToOrder"].ToString() == "Y") ? true : false,
                        ListPrice = listPrice,
                        RegisteredCount = Convert.ToInt32(searchObject.Results[i]["Registrations"]),
                        SpaceAvailable = Convert.ToInt32(searchObject.Results[i]["Capacity"]) - Convert.ToInt32(searchObject.Results[i]["Registrations"]),
                        WaitListAvailable = Convert.ToInt32(searchObject.Results[i]["WaitListCapacity"]) - Convert.ToInt32(searchObject.Results[i]["WaitListRegistrations"]),
                        ProductSmallImageURL = Utils.GetProductImageUrl(searchObject.Results[i]["Subsystem"].GetNullAsEmptyString(), Convert.ToString(searchObject.Results[i]["MeetingProduct_DRATATIXCccFlag"]) == "Y"),
                        TimeZone = meetingProductTimeZoneCode
                    });

                }
            }
            // Results holds only the rows of the requested page. SearchResultCount is the total
            // match count reported by the query.
            searchResults.Results = meetingSearchResults;
            searchResults.SearchResultCount = searchObject.TotalRecordCount;
            return searchResults;
        }

        /// <summary>
        /// Builds the query over MeetingInfo.ProductMeetings but does not run it;
        /// PopulateSearchResultsViewModel calls Search. The first block adds filters that take the
        /// user's values, with UseInQuery set. The second block adds display columns with an empty
        /// value and UseInQuery false.
        /// </summary>
        private SearchObject MeetingSearchGetData(MeetingSearchVM searchContext)
        {
            BusinessContext businessContext = new BusinessContext(searchContext.UserID, searchContext.ORGID, searchContext.ORGUNITID);
            BusinessObjectCollection studentsCollection = Global.GetCollectionReadOnly(businessContext, "MeetingInfo.ProductMeetings");
           
            SearchObject searchObjectTransaction = Global.GetSearchObject(businessContext);
           
            searchObjectTransaction.Target = studentsCollection;


            // Get the Parameters
            searchObjectTransaction.Parameters.Add(GetSearchProperty("ParentProduct", "ParentProduct", QueryOperatorEnum.StartsWith, true, true, true, 0, SortDirection.Ascending, searchContext.SearchParentProduct));
            searchObjectTransaction.Parameters.Add(GetSearchProperty("ProductTypeCode", "ProductType", QueryOperatorEnum.Equal, true, true, true, 0, SortDirection.Ascending, searchContext.SearchProductType));
            searchObjectTransaction.Parameters.Add(GetSearchProperty("MeetingProduct.EventFormatCode", "EventFormat", QueryOperatorEnum.Equal, true, true, true, 0, SortDirection.Ascending, searchContext.SearchEventFormat));
            searchObjectTransaction.Parameters.Add(GetSearchProperty("ProductClassCode", "ProductClass", QueryOperatorEnum.Equal, true, true, true, 0, SortDirection.Ascending, searchContext.SearchProductClass));
            // Each bound of the start-date range is added only when it was entered, so either
            // bound can be left open.
            if (!String.IsNullOrEmpty(searchContext.SearchBeginDateFrom))
            {
                searchObjectTransaction.Parameters.Add(GetSearchProperty("MeetingProduct.StartDate", "StartDate", QueryOperatorEnum.BiggerOrEqual, true, true, true, 0, SortDirection.Ascending, searchContext.SearchBeginDateFrom));
            }

            if (!String.IsNullOrEmpty(searchContext.SearchBeginDateTo))
            {
                searchObjectTransaction.Parameters.Add(GetSearchProperty("MeetingProduct.StartDate", "StartDate", QueryOperatorEnum.SmallerOrEqual, true, true, true, 0, SortDirection.Ascending, searchContext.SearchBeginDateTo));
            }
            // Free text matches against three columns. The long name matches anywhere in it
            // ("conf" becomes "%conf%"). Product code and product ID must start with the text
            // ("conf%").
            if (!String.IsNullOrEmpty(searchContext.SearchString))
            {
                searchObjectTransaction.AddUnionSQLFilter("LONG_NAME", "like", String.Format("%{0}%", searchContext.SearchString));
                searchObjectTransaction.AddUnionSQLFilter("PRODUCT_CODE", "like", String.Format("{0}%", searchContext.SearchString));
                searchObjectTransaction.AddUnionSQLFilter("PRODUCT.PRODUCT_ID", "like", String.Format("{0}%", searchContext.SearchString));
            }

            // Select the columns
            searchObjectTransaction.Parameters.Add(GetSearchProperty("ProductId", "ProductId", QueryOperatorEnum.Equal, false, false, true, 0, SortDirection.Ascending, String.Empty));
            // StartDate is the only parameter given a nonzero sort order, and it uses the
            // descending direction.
            searchObjectTransaction.Parameters.Add(GetSearchProperty("MeetingProduct.StartDate", "StartDate", QueryOperatorEnum.LargerNull, false, false, true, 1, SortDirection.Descending, String.Empty));
            searchObjectTransaction.Parameters.Add(GetSearchProperty("MeetingProduct.EndDate", "EndDate", QueryOperatorEnum.SmallerOrEqual, true, true, true, 0, SortDirection.Ascending, String.Empty));

            searchObjectTransaction.Parameters.Add(GetSearchProperty("ProductCode", "ProductCode", QueryOperatorEnum.Equal, false, false, true, 0, SortDirection.Ascending, String.Empty));
            searchObjectTransaction.Parameters.Add(GetSearchProperty("ProductStatusCode", "ProductStatus", QueryOperatorEnum.Equal, false, false, true, 0, SortDirection.Ascending, String.Empty));

            searchObjectTransaction.Parameters.Add(GetSearchProperty("LongName", "LongName", QueryOperatorEnum.Equal, false, false, true, 0, SortDirection.Ascending, String.Empty));

            searchObjectTransaction.Parameters.Add(GetSearchProperty("MembersOnlyFlag", "MembersOnly", QueryOperatorEnum.Equal, false, false, true, 0, SortDirection.Ascending, String.Empty));

            searchObjectTransaction.Parameters.Add(GetSearchProperty("MeetingProduct.Location", "Location", QueryOperatorEnum.Equal, false, false, true, 0, SortDirection.Ascending, String.Empty));
            searchObjectTransaction.Parameters.Add(GetSearchProperty("MeetingProduct.LastRegistrationDate", "LastRegistrationDate", QueryOperatorEnum.Equal, false, false, true, 0, SortDirection.Ascending, String.Empty));


                searchObjectTransaction.Parameters.Add(GetSearchProperty("MasterProductFlag", "MasterProduct", QueryOperatorEnum.Equal, false, false, true, 0, SortDirection.Ascending, String.Empty));

         
            searchObjectTransaction.Parameters.Add(GetSearchProperty("MeetingProduct.LastRefundDate", "LastRefundDate", QueryOperatorEnum.Equal, false, false, true, 0, SortDirection.Ascending, String.Empty));
            searchObjectTransaction.Parameters.Add(GetSearchProperty("AvailableToOrdersFlag", "AvailableToOrder", QueryOperatorEnum.Equal, false, false, true, 0, SortDirection.Ascending, String.Empty));

            searchObjectTransaction.Parameters.Add(GetSearchProperty("MeetingProduct.Registrations", "Registrations", QueryOperatorEnum.Equal, false, false, true, 0, SortDirection.Ascending, String.Empty));
            

            searchObjectTransaction.Parameters.Add(GetSearchProperty("MeetingProduct.Capacity", "Capacity", QueryOperatorEnum.Equal, false, false, true, 0, SortDirection.Ascending, String.Empty));
            searchObjectTransaction.Parameters.Add(GetSearchProperty("MeetingProduct.WaitListCapacity", "WaitListCapacity", QueryOperatorEnum.Equal, false, false, true, 0, SortDirection.Ascending, String.Empty));
            searchObjectTransaction.Parameters.Add(GetSearchProperty("MeetingProduct.WaitListRegistrations", "WaitListRegistrations", QueryOperatorEnum.Equal, false, false, true, 0, SortDirection.Ascending, String.Empty));
            searchObjectTransaction.Parameters.Add(GetSearchProperty("Subsystem", "Subsystem", QueryOperatorEnum.Equal, false, false, true, 0, SortDirection.Ascending, String.Empty));
            searchObjectTransaction.Parameters.Add(GetSearchProperty("MeetingProduct.TimeZoneCode", "TimeZoneCode", QueryOperatorEnum.Equal, false, false, true, 0, SortDirection.Ascending, String.Empty));
            searchObjectTransaction.Parameters.Add(GetSearchProperty("MeetingProduct_DRATATIXCccFlag", "MeetingProduct_DRATATIXCccFlag", QueryOperatorEnum.Equal, false, false, true, 0, SortDirection.Ascending, String.Empty));
            return searchObjectTransaction;
        }
        /// <summary>
        /// Returns an empty string when the product has no default LIST rate code. It also returns
        /// an empty string when no LIST pricing for that rate has begun by today, or when every
        /// such pricing has ended. Only the first default rate code found is used.
        /// </summary>
        private string GetProductListPrice(BusinessContext businessContext, string productId, string defaultCurrencyFormat, string currency)
        {
            string listPrice = "";
            var productRates = (ProductRateCodes)Global.GetCollectionReadOnly(businessContext, "ProductInfo.ProductRateCodes");
            productRates.Filter.Add("ProductId", productId);
            productRates.Filter.Add("DefaultRateFlag", "Y");
            productRates.Filter.Add("RateStructure", "LIST");
            productRates.Fill();
            if (productRates.Count > 0)
            {
                var productPricing = (ProductPricingList)Global.GetCollectionReadOnly(businessContext, "ProductInfo.ProductPricingList");
                productPricing.Filter.Add("ProductId", productId);
                productPricing.Filter.Add("RateCode", productRates[0].RateCode);
                productPricing.Filter.Add("RateStructure", "LIST");
                // The begin date is compared against the server date, passed as a short date
                // string.
                productPricing.Filter.Add("PriceBeginDate", QueryOperatorEnum.SmallerOrEqual, Global.App.ServerDateTime.Date.ToShortDateString());
                productPricing.Fill();
                if (productPricing.Count > 0)
                {
                    // A PriceEndDate of DateTime.MinValue counts as open-ended, so that pricing is
                    // kept. Otherwise the pricing must end today or later.
                    List<ProductPricing> pricingList = productPricing.Cast<ProductPricing>()
                            .Where(p => p.PriceEndDate == DateTime.MinValue || p.PriceEndDate >= Global.App.ServerDateTime.Date).ToList();
                    if (pricingList.Count > 0)
                    {
                        // A pricing in the requested currency is preferred; the currency codes are
                        // compared without regard to case. If none is found, the first remaining
                        // pricing is used and formatted with the format for its own currency.
                        ProductPricing pricing = pricingList.FirstOrDefault(p => string.Equals(p.CurrencyCode, currency, StringComparison.InvariantCultureIgnoreCase));
                        if (pricing == null)
                        {
                            string productCurrencyFormat = base.GetCurrencyFormat(businessContext.UserId, businessContext.OrgId, businessContext.OrgUnitId, pricingList[0].CurrencyCode);
                            // The format text is placed inside a composite format item, so the
                            // price is formatted with the symbol and precision for that currency.
                            return string.Format("{0:" + productCurrencyFormat + "}", pricingList[0].Price);                            
                        }
                        return string.Format("{0:" + defaultCurrencyFormat + "}", pricing.Price);
                    }
                }
            }
            return listPrice;
        }
        /// <summary>
        /// Static, so it reads the user and organization IDs from Utils rather than from a search
        /// context. An empty or missing currency code falls back to the current organization's
        /// currency. The cached currency record supplies the symbol and precision, and
        /// TIMSS.Common.Functions.CurrencyFormat turns them into a format string.
        /// </summary>
        public static string GetCurrencyFormat(string currencyCode = "")
        {  
            var context = new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId);
            if (string.IsNullOrEmpty(currencyCode))
            {
                currencyCode = CachedApplicationOrganization.GetCachedData(context, Utils.CurrentOrgId).CurrencyCode;               
            }
            string currencySymbol = CachedApplicationCurrency.GetCachedData(context, currencyCode).CurrencySymbol;
            int currencyPrecision = CachedApplicationCurrency.GetCachedData(context, currencyCode).CurrencyPrecision;
            return TIMSS.Common.Functions.CurrencyFormat(currencySymbol, currencyPrecision);
        }

        /// <summary>
        /// Copies its arguments into a new SearchProperty. Callers must keep the order: useInQuery,
        /// showInQuery, showInResults, then sortOrder and sortDirection, then the value.
        /// </summary>
        private SearchProperty GetSearchProperty(string propertyName, string caption, QueryOperatorEnum queryOperator, bool useInQuery, bool showInQuery, bool showInResults, int sortOrder, SortDirection sortDirection, string searchValue)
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
