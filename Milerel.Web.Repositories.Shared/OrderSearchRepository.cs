/*
 * Builds the view models for an order-line search screen. The search-box model holds defaults and
 * drop-down code lists, and the results model is filled by running a SearchObject against the
 * order master collection. Either model can be cached in session under SessionKey plus "." plus a
 * path. Whenever fresh results are built, the search context is also stored under its own path, so
 * GetSearchResultsViewModelMoreData can reload it, widen the page by 20 rows, drop the cached
 * results and run the search again. OrderSearchGetData supplies the filters, output columns and
 * sort order, and PopulateSearchResultsViewModel runs the query and maps each row, turning status
 * codes into descriptions.
 */
using Milerel.API.Core;
using Milerel.Logging;
using Milerel.Web.Common;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared.Search;
using Milerel.Web.Models.Shared.Search.Order;
using Milerel.Web.Repositories.Shared.Interfaces;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using TIMSS.Common;
using TIMSS.Enumerations;
using Utils = Milerel.Web.Common.Utils;

namespace Milerel.Web.Repositories.Shared
{
    public class OrderSearchRepository : BaseControllerRepository, IOrderSearchRepository
    {
        #region Search Box View Model
        /// <summary>
        /// With persistState true, a model already stored under the key is returned as is, so later
        /// changes to defaults or code lists are not seen until that session entry goes away. With
        /// persistState false, a fresh model is built on every call and nothing is stored. For
        /// example, a SessionKey of "X" and a vmPath of "orders" give the key "X.orders".
        /// </summary>
        public OrderSearchVM GetSearchBoxViewModel(string vmPath, bool persistState)
        {
            OrderSearchVM vm = null;
            string sessionKey = SessionKey + "." + vmPath;
            if (persistState)
                vm = State.Session.Get<OrderSearchVM>(sessionKey);

            if (vm == null)
            {
                vm = new OrderSearchVM();
                vm.VmPath = vmPath;
                // The configured customer id length is read as a short from the
                // CUS/CUSTOMER_ID_LENGTH parameter and widened to int for the view.
                vm.MasterCustomerIdLength = Convert.ToInt32(CacheStore.Proxy.CachedApplicationParameter.GetParameterValue<short>("CUS", "CUSTOMER_ID_LENGTH"));
                // The default scope is ship-to. OrderSearchGetData treats any value other than
                // exactly "BillTo" as ship-to as well.
                vm.BillToShipTo = "ShipTo";               
                vm.OrderStatusList = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "OrderInfo.OrderMasters.OrderStatusCode").Collection;
                vm.SubSystemList = GetCodeListByProperty(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId, "ProductInfo.Products.Subsystem").Collection;
                if (persistState)
                    State.Session.Set<OrderSearchVM>(sessionKey, vm);
            }
            return vm;
        }
        #endregion

        #region Search Results View Model
        /// <summary>
        /// Cached results are returned only when persistState is true and an entry exists. In that
        /// case searchContext is ignored and nothing is written back.
        /// </summary>
        public SearchResults<OrderSearchResultVM> GetSearchResultsViewModel(string vmPath, bool persistState, OrderSearchVM searchContext, string searchVMPath)
        {
            string sessionKey = SessionKey + "." + vmPath;

            SearchResults<OrderSearchResultVM> vm = null;
            if (persistState)
                vm = State.Session.Get<SearchResults<OrderSearchResultVM>>(sessionKey);

            if (vm == null)
            {
                // This trims the caller's context object in place, so the trimmed text is both
                // searched and saved below. A null SearchString makes Trim throw a
                // NullReferenceException.
                searchContext.SearchString = searchContext.SearchString.Trim();
                            vm = PopulateSearchResultsViewModel(searchContext);
                vm.VmPath = vmPath;
                if (persistState)
                    State.Session.Set<SearchResults<OrderSearchResultVM>>(sessionKey, vm);

                // The context is saved whether or not persistState is set, because
                // GetSearchResultsViewModelMoreData reads it back under the same searchVMPath key.
                State.Session.Set<OrderSearchVM>(SessionKey + "." + searchVMPath, searchContext);
            }
            return vm;
        }
        /// <summary>
        /// This depends on an earlier GetSearchResultsViewModel call with the same searchVMPath
        /// that built fresh results, since that call is what stores the context read here.
        /// </summary>
        public SearchResults<OrderSearchResultVM> GetSearchResultsViewModelMoreData(string vmPath, bool persistState, string searchVMPath)
        {
            OrderSearchVM searchContext = State.Session.Get<OrderSearchVM>(SessionKey + "." + searchVMPath);
            // The page number stays the same while the page grows, so the same first page is
            // fetched again with more rows. For example, a PageSize of 20 becomes 40, and page 1
            // then returns rows 1 to 40.
            searchContext.PageSize += 20;
            // The cached results must be removed so the call below misses the cache and rebuilds
            // them. Without this, the old shorter page would be returned from session.
            if (persistState)
                State.Session.Remove(SessionKey + "." + vmPath);
            return GetSearchResultsViewModel(vmPath, persistState, searchContext, searchVMPath);
        }
        /// <summary>
        /// This is virtual, so a derived repository can replace how results are fetched and mapped
        /// while keeping the session caching above.
        /// </summary>
        public virtual SearchResults<OrderSearchResultVM> PopulateSearchResultsViewModel(OrderSearchVM searchContext)
        {

            SearchResults<OrderSearchResultVM> vm = new SearchResults<OrderSearchResultVM>();
            vm.SearchString = searchContext.SearchString;

            SearchObject search = OrderSearchGetData(searchContext);
            search.EnforceLimits = true;
            // The warning limit is set out of reach. The error limit comes from the
            // APP/DEFAULT_MAX_QUERY_SIZE parameter, and a value of 0 falls back to 5000.
            search.WarningLimit = 999999999;
            search.ErrorLimit = CacheStore.Proxy.CachedApplicationParameter.GetParameterValue<int>("APP", "DEFAULT_MAX_QUERY_SIZE");
            if (search.ErrorLimit == 0)
            {
                search.ErrorLimit = 5000;
            }
            // The row keys read below, such as "OrderNumber" and "LineStatusCode", match the
            // captions given in OrderSearchGetData.
            search.SetColumnNameToAPIProperties = false;

            // A page number or page size of 0 means it was not set, and falls back to page 1 with
            // 20 rows. The context itself keeps its stored values.
            var PageNumber = searchContext.PageNumber == 0 ? 1 : searchContext.PageNumber;
            var PageSize = searchContext.PageSize == 0 ? 20 : searchContext.PageSize;
            search.PageNumber = PageNumber;
            search.RowsPerPage = PageSize;
            // The effective error limit is copied to the view model so the view can report the cap
            // that applied to this search.
            vm.ErrorLimit = search.ErrorLimit;
            search.Search();

            List<OrderSearchResultVM> list = new List<OrderSearchResultVM>();

            if (search.Results.Count > 0)
            {
                for (int i = 0; i < search.Results.Count; i++)
                {
                    // Each row is mapped with null-tolerant getters, so missing values become
                    // empty strings, zero or a default date. The image URL uses the line subsystem
                    // and whether the flag column equals "Y". LineTotalDisplay formats the amount
                    // with the current organization's currency, because an empty currency code is
                    // passed.
                    OrderSearchResultVM rec = new OrderSearchResultVM()
                    {
                        OrderNo = search.Results[i]["OrderNumber"].GetNullAsEmptyString(),
                        OrderLineNumber = search.Results[i]["OrderLineNumber"].GetNullAsZero(),
                        BillToLastFirstName = search.Results[i]["BillToLastFirstName"].GetNullAsEmptyString(),
                        ShipToLastFirstName = search.Results[i]["ShipToLastFirstName"].GetNullAsEmptyString(),
                        OrderLineDate = search.Results[i]["OrderLineDate"].GetNullAsDefaultDate(),
                        OrderLineStatusCode = search.Results[i]["LineStatusCode"].GetNullAsEmptyString(),
                        Desc = search.Results[i]["Description"].GetNullAsEmptyString(),
                        InvoiceNumber = search.Results[i]["InvoiceNumber"].GetNullAsEmptyString(),
                        BillToMCID = search.Results[i]["BillMasterCustomerId"].GetNullAsEmptyString(),
                        ShipToMCID = search.Results[i]["ShipMasterCustomerId"].GetNullAsEmptyString(),
                        ProductLongName = search.Results[i]["ProductLongName"].GetNullAsEmptyString(),
                        FullFillStatusCode = search.Results[i]["FulfillStatusCode"].GetNullAsEmptyString(),
                        ProductCode = search.Results[i]["ProductCode"].GetNullAsEmptyString(),
                        OrderQuantity = search.Results[i]["OrderQuantity"].GetNullAsZero(),
                        OrderStatusCode = search.Results[i]["OrderStatusCode"].GetNullAsEmptyString(),
                        OrderLineSubSystem = search.Results[i]["OrderLineSubSystem"].GetNullAsEmptyString(),
                        ProductSmallImageURL = Utils.GetProductImageUrl(search.Results[i]["OrderLineSubSystem"].GetNullAsEmptyString(), Convert.ToString(search.Results[i]["DRATATIXCccFlag"]) == "Y"),
                        LineTotal = search.Results[i]["ActualTotalAmount"].GetNullDecimalAsZero(),
                        LineTotalDisplay = string.Format("{0:" + GetCurrencyFormat("") + "}", search.Results[i]["ActualTotalAmount"].GetNullDecimalAsZero())

                    };

                    // The subsystem filter narrows the line-status and fulfill-status code lists
                    // to this line's subsystem. The order-status lookup further down does not use
                    // it.
                    Dictionary<string, object> keyValue = new Dictionary<string, object>();
                     
                    keyValue.Add("Subsystem", rec.OrderLineSubSystem);
                    if (!string.IsNullOrEmpty(rec.OrderLineStatusCode))
                    {
                        // The code is matched case-insensitively against the list. If nothing
                        // matches, OrderLineStatus keeps its default and the row is still added.
                        // Each row can make up to three code-list calls.
                        var orderstatus = GetCodeListByProperty(searchContext.UserID, searchContext.ORGID, searchContext.ORGUNITID, "OrderInfo.OrderDetails.LineStatusCode", keyValue).Collection
                            .FirstOrDefault(c => c.Code.Equals(rec.OrderLineStatusCode, StringComparison.InvariantCultureIgnoreCase));
                        if (orderstatus != null)
                            rec.OrderLineStatus = orderstatus.Desc;
                    }
                    if (!string.IsNullOrEmpty(rec.FullFillStatusCode))
                    {
                        var fullFillStatus = GetCodeListByProperty(searchContext.UserID, searchContext.ORGID, searchContext.ORGUNITID, "OrderInfo.OrderDetails.FulfillStatusCode", keyValue).Collection
                            .FirstOrDefault(c => c.Code.Equals(rec.FullFillStatusCode, StringComparison.InvariantCultureIgnoreCase));
                        if (fullFillStatus != null)
                            rec.FullFillStatus = fullFillStatus.Desc;
                    }
                    if (!string.IsNullOrEmpty(rec.OrderStatusCode))
                    {
                        var status = GetCodeListByProperty(searchContext.UserID, searchContext.ORGID, searchContext.ORGUNITID, "OrderInfo.OrderMasters.OrderStatusCode").Collection
                            .FirstOrDefault(c => c.Code.Equals(rec.OrderStatusCode, StringComparison.InvariantCultureIgnoreCase));
                        if (status != null)
                            rec.OrderStatus = status.Desc;
                    }
                    list.Add(rec);
                }
            }
            vm.Results = list;
            // The count is the search's total across all pages, not the number of rows mapped into
            // list. This lets the view tell whether more rows exist.
            vm.SearchResultCount = search.TotalRecordCount;
            return vm;
        }

        /// <summary>
        /// A null or empty currency code is replaced by the current organization's currency. The
        /// symbol and precision of that currency are then read from the cached currency data. The
        /// result is a .NET format string, which the caller wraps as "{0:" plus the format plus
        /// "}". The business context is built from the logged-in user rather than from a search
        /// context.
        /// </summary>
        public static string GetCurrencyFormat(string currencyCode = "")
        {
            BusinessContext context = new BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId);
          
            if (string.IsNullOrEmpty(currencyCode))
            {
                currencyCode = API.Generated.GlobalDataCacheInfo.CachedApplicationOrganization.GetCachedData(context, Utils.CurrentOrgId).CurrencyCode;
            }
            string currencySymbol = API.Generated.GlobalDataCacheInfo.CachedApplicationCurrency.GetCachedData(context, currencyCode).CurrencySymbol;
            int currencyDecimals = API.Generated.GlobalDataCacheInfo.CachedApplicationCurrency.GetCachedData(context, currencyCode).CurrencyPrecision;
            return Functions.CurrencyFormat(currencySymbol, currencyDecimals);
        }
        SearchObject OrderSearchGetData(OrderSearchVM searchContext)
        {
            // Filters and output columns are all built on the read-only "OrderInfo.OrderMasters"
            // collection, using the user and organization carried in searchContext.
            BusinessContext context = new BusinessContext(searchContext.UserID, searchContext.ORGID, searchContext.ORGUNITID);
            var orderCollection = Global.GetCollectionReadOnly(context, "OrderInfo.OrderMasters");
            SearchObject search = Global.GetSearchObject(context);
            search.Target = orderCollection;
            // Free text adds three union filters: the ship-to search name contains the text, and
            // the order number or invoice number starts with it. For example, "123" gives "%123%"
            // for the name and "123%" for both numbers.
            if (!string.IsNullOrEmpty(searchContext.SearchString))
            {
                search.AddUnionSQLFilter("DetailsShipCustomer.SEARCH_NAME", "like", String.Format("%{0}%", searchContext.SearchString));
                search.AddUnionSQLFilter("ORDER_MASTER.ORDER_NO", "like", String.Format("{0}%", searchContext.SearchString));
                search.AddUnionSQLFilter("Details.INVOICE_NO", "like", String.Format("{0}%", searchContext.SearchString));
            }

            // In GetSearchProperty calls, the booleans are useInQuery, showInQuery and
            // showInResults, in that order. An IsNotNull property with useInQuery false only adds
            // an output column under its caption.
            search.Parameters.Add(GetSearchProperty("OrderStatusCode", "OrderStatusCode", QueryOperatorEnum.IsNotNull, false, false, true, 0, SortDirection.None, string.Empty));
            search.Parameters.Add(GetSearchProperty("Details.InvoiceNumber", "InvoiceNumber", QueryOperatorEnum.IsNotNull, false, false, true, 0, SortDirection.None, string.Empty));

            // The bill-to scope filters on the bill-to customer's id, name, phone and postal code,
            // and keeps the ship-to customer id only as an output column. The ship-to branch
            // mirrors this.
            if (!string.IsNullOrEmpty(searchContext.BillToShipTo) && searchContext.BillToShipTo.Equals("BillTo"))
            {
                // The customer id and phone filters take part in the query only when a value was
                // entered. The name and postal-code properties are always marked for the query,
                // even when their value is empty.
                search.Parameters.Add(GetSearchProperty("BillMasterCustomerId", "BillMasterCustomerId", QueryOperatorEnum.EqualTo, !string.IsNullOrEmpty(searchContext.SearchMCID), true, true, 0, SortDirection.None, searchContext.SearchMCID));
                search.Parameters.Add(GetSearchProperty("BillToCustomer.SearchName", "BillToCustomerSearchName", QueryOperatorEnum.StartsWith, true, false, false, 0, SortDirection.None, searchContext.SearchName));
                search.Parameters.Add(GetSearchProperty("BillToCustomer.Communications.SearchPhoneAddress", "BillToCustomerPrimaryPhone", QueryOperatorEnum.BeginsWith, !string.IsNullOrEmpty(searchContext.SearchPhone), true, false, 0, SortDirection.None, searchContext.SearchPhone));
                search.Parameters.Add(GetSearchProperty("BillAddressInfo.PostalCode", "BillToPostalCode", QueryOperatorEnum.BeginsWith, true, false, false, 0, SortDirection.None, searchContext.SearchPostalCode));
                search.Parameters.Add(GetSearchProperty("ShipMasterCustomerId", "ShipMasterCustomerId", QueryOperatorEnum.IsNotNull, false, false, true, 0, SortDirection.None, string.Empty));
            }
            else
            {
                search.Parameters.Add(GetSearchProperty("Details.ShipMasterCustomerId", "ShipMasterCustomerId", QueryOperatorEnum.EqualTo, !string.IsNullOrEmpty(searchContext.SearchMCID), true, true, 0, SortDirection.None, searchContext.SearchMCID));
                search.Parameters.Add(GetSearchProperty("Details.ShipCustomer.Communications.SearchPhoneAddress", "ShipToCustomerPrimaryPhone", QueryOperatorEnum.BeginsWith, !string.IsNullOrEmpty(searchContext.SearchPhone), true, false, 0, SortDirection.None, searchContext.SearchPhone));
                search.Parameters.Add(GetSearchProperty("Details.ShipCustomer.SearchName", "ShipToCustomerSearchName", QueryOperatorEnum.StartsWith, true, false, false, 0, SortDirection.None, searchContext.SearchName));
                search.Parameters.Add(GetSearchProperty("Details.ShipAddress.PostalCode", "ShipToPostalCode", QueryOperatorEnum.BeginsWith, true, false, false, 0, SortDirection.None, searchContext.SearchPostalCode));
                search.Parameters.Add(GetSearchProperty("BillMasterCustomerId", "BillMasterCustomerId", QueryOperatorEnum.IsNotNull, false, false, true, 0, SortDirection.None, string.Empty));
            }
           
            // With both dates given, the search uses Between on two quoted date strings joined by
            // " AND ". With only a start date it uses a strict greater-than, and with only an end
            // date it uses less-than-or-equal. With no dates, the order date is only an output
            // column. In every branch the order date is the first sort key and sorts descending.
            if (searchContext.FromDate.HasValue && searchContext.ToDate.HasValue)
            {                
                search.Parameters.Add(GetSearchProperty("Details.OrderDate", "OrderLineDate", QueryOperatorEnum.Between, true, true, true, 1, SortDirection.Descending, Functions.QuoteString(searchContext.FromDate.Value.GetDateAsFormattedString()) +
                    " AND " + Functions.QuoteString(searchContext.ToDate.Value.GetDateAsFormattedString())));
            }
            else if (searchContext.FromDate.HasValue)
            {
                search.Parameters.Add(GetSearchProperty("Details.OrderDate", "OrderLineDate", QueryOperatorEnum.GreaterThan, true, true, true, 1, SortDirection.Descending, searchContext.FromDate.Value.GetDateAsFormattedString()));
            }
            else if (searchContext.ToDate.HasValue)
            {
                search.Parameters.Add(GetSearchProperty("Details.OrderDate", "OrderLineDate", QueryOperatorEnum.LessThanOrEquals, true, true, true, 1, SortDirection.Descending, searchContext.ToDate.Value.GetDateAsFormattedString()));
            }
            else
            {
                search.Parameters.Add(GetSearchProperty("Details.OrderDate", "OrderLineDate", QueryOperatorEnum.Between, false, false, true, 1, SortDirection.Descending, string.Empty));
            }

            // Order number is the second sort key and sorts descending. Line number is given sort
            // order 3, but with SortDirection.None.
            search.Parameters.Add(GetSearchProperty("OrderNumber", "OrderNumber", QueryOperatorEnum.IsNotNull, false, false, true, 2, SortDirection.Descending, string.Empty));
            search.Parameters.Add(GetSearchProperty("Details.SubSystem", "OrderLineSubSystem", QueryOperatorEnum.IsNotNull, false, false, true, 0, SortDirection.None, string.Empty));
            search.Parameters.Add(GetSearchProperty("Details.OrderLineNumber", "OrderLineNumber", QueryOperatorEnum.IsNotNull, false, false, true, 3, SortDirection.None, string.Empty));
            search.Parameters.Add(GetSearchProperty("Details.ShipCustomer.LastFirstName", "ShipToLastFirstName", QueryOperatorEnum.IsNotNull, false, false, true, 0, SortDirection.None, string.Empty));
            search.Parameters.Add(GetSearchProperty("BillToCustomer.LastFirstName", "BillToLastFirstName", QueryOperatorEnum.IsNotNull, false, false, true, 0, SortDirection.None, string.Empty));
            search.Parameters.Add(GetSearchProperty("Details.Product.LongName", "ProductLongName", QueryOperatorEnum.IsNotNull, false, false, true, 0, SortDirection.None, string.Empty));
            search.Parameters.Add(GetSearchProperty("Details.Product.ProductId", "ProductId", QueryOperatorEnum.IsNotNull, false, false, true, 0, SortDirection.None, string.Empty));
            search.Parameters.Add(GetSearchProperty("Details.FulfillStatusCode", "FulfillStatusCode", QueryOperatorEnum.IsNotNull, false, false, true, 0, SortDirection.None, string.Empty));
            search.Parameters.Add(GetSearchProperty("Details.ProductCode", "ProductCode", QueryOperatorEnum.IsNotNull, false, false, true, 0, SortDirection.None, string.Empty));
            search.Parameters.Add(GetSearchProperty("Details.OrderQuantity", "OrderQuantity", QueryOperatorEnum.IsNotNull, false, false, true, 0, SortDirection.None, string.Empty));
            search.Parameters.Add(GetSearchProperty("Details.LineStatusCode", "LineStatusCode", QueryOperatorEnum.IsNotNull, false, false, true, 0, SortDirection.None, string.Empty));
            // The order-status and subsystem filters apply only when the user picked a value. The
            // subsystem filter is also kept out of the displayed query.
            search.Parameters.Add(GetSearchProperty("OrderStatusCode", "OrderStatusCode", QueryOperatorEnum.EqualTo, !string.IsNullOrEmpty(searchContext.OrderStatus), true, true, 0, SortDirection.None, searchContext.OrderStatus));
            search.Parameters.Add(GetSearchProperty("Details.Subsystem", "Subsystem", QueryOperatorEnum.EqualTo, !string.IsNullOrEmpty(searchContext.SubSystem), false, true, 0, SortDirection.None, searchContext.SubSystem));
            search.Parameters.Add(GetSearchProperty("Details.Description", "Description", QueryOperatorEnum.IsNotNull, false, false, true, 0, SortDirection.None, string.Empty));
            search.Parameters.Add(GetSearchProperty("Details.ActualTotalAmount", "ActualTotalAmount", QueryOperatorEnum.IsNotNull, false, false, true, 0, SortDirection.None, string.Empty));
            search.Parameters.Add(GetSearchProperty("Details.Product.DRATATIXCccFlag", "DRATATIXCccFlag", QueryOperatorEnum.IsNotNull, false, false, true, 0, SortDirection.None, string.Empty));

            return search;

        }
        /// <summary>
        /// Each argument is copied straight onto a new SearchProperty. No defaults are filled in
        /// and no checks are made.
        /// </summary>
        SearchProperty GetSearchProperty(string propertyName, string caption, QueryOperatorEnum queryOperator, bool useInQuery, bool showInQuery, bool showInResults, int sortOrder, SortDirection sortDirection, string searchValue)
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
       #endregion

        #region - Private class level variables -

        public const string ProductShortImageFileNameFormat = "{0}.Def.S.png";
        public const string BLANK_IMAGE_FILE_NAME = "not_available.gif";

        private Logger _loggerObj = LogManager.GetCurrentClassLogger();

        #endregion - Private class level variables -
    }
}
