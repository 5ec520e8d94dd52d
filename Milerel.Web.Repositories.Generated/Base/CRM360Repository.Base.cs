/*
 * Builds a customer's orders-and-donations view, and fills the code lists and lookup chooser of
 * the contact-tracking view model. GetOrdersAndDonationsViewModel restores or creates its model
 * from session and merges in the caller's values. It then runs the search built by
 * GetSearchObjectOrdersAndDonations, turns each result row into an OrderModel while keeping
 * running totals, formats money through GetFormattedDecimalValue and writes the model back to
 * session. UpdateChooserVMs relies on GetXMLGenericLookUpViewModel, which hands creation to the
 * chooser repository and shares this repository's State with it. UpdateCodeListOfVM must settle
 * the staff branch before it fetches the staff list, because that list is filtered by it.
 */
using System;
using System.Data;
using System.Linq;
using System.Collections.Generic;
using Core = Milerel.Web.Models.Core;
using Generated = Milerel.Web.Models.Generated;
using Models = Milerel.Web.Models.Generated;
using Shared = Milerel.Web.Repositories.Shared;
using Milerel.Web.Models.Generated.CRM360;
using Milerel.Web.Repositories.Generated.Base;
using Milerel.Web.Repositories.Generated;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Repositories.Shared.Interfaces;
using Milerel.Web.Common.Models;
using Utility = Milerel.Web.Models.Core.Utility;
using Utils = Milerel.Web.Common.Utils;
using BaseControllerRepository = Milerel.Web.Controllers.Core.BaseControllerRepository;
using IControllerRepository = Milerel.Web.Controllers.Core.IControllerRepository;
using TIMSS.Enumerations;
using Milerel.Web.Models.Shared.Search;
using Milerel.Web.Common;


namespace Milerel.Web.Repositories.Generated.Base
{
	public partial class CRM360Repository : BaseControllerRepository, ICRM360Repository
	{
		/// <summary>
		/// Returns a search over the order history view for the customer in
		/// storeObj.MasterCustomerId, limited by the model's date range, open-balance flag and
		/// subsystem; the caller runs it.
		/// </summary>
		private Milerel.API.Core.SearchObject GetSearchObjectOrdersAndDonations(OrdersAndDonationsViewModel storeObj)
		{
			// The business context uses the repository's own UserID, ORGID and ORGUNITID, so the
			// search runs under the current repository's identity.
			var businessContext = new Milerel.API.Core.BusinessContext(this.UserID, this.ORGID, this.ORGUNITID);

			var OrderHistoryViewList = (Milerel.API.Generated.OrderInfo.OrderHistoryViewList)Global.GetCollection(businessContext, NamespaceEnum.OrderInfo, "OrderHistoryViewList");

			var searchObj = Global.GetSearchObject(businessContext);
			searchObj.Target = OrderHistoryViewList;


			// Both the bill-to and ship-to master customer id columns get the same customer id, so
			// the search covers that customer in either role.
			searchObj.AddUnionSQLFilter("BILL_MASTER_CUSTOMER_ID", "=", storeObj.MasterCustomerId);
			searchObj.AddUnionSQLFilter("SHIP_MASTER_CUSTOMER_ID", "=", storeObj.MasterCustomerId);

			// DateTime.MinValue means no bound; only the date part is formatted, so a From value
			// late in the day still includes that whole day.
			if (storeObj.OrderDateFrom != DateTime.MinValue)
			{
				searchObj.Parameters.Add(this.GetSearchProperty("OrderDate", "OrderDate", QueryOperatorEnum.GreaterThanOrEqualTo, true, true, true,
				0, SortDirection.NoSort, Milerel.Web.Common.CodingExtensions.GetDateAsFormattedString(storeObj.OrderDateFrom.Date)));
			}
			if (storeObj.OrderDateTo != DateTime.MinValue)
			{
				searchObj.Parameters.Add(this.GetSearchProperty("OrderDate", "OrderDate", QueryOperatorEnum.LessThanOrEqualTo, true, true, true,
				0, SortDirection.NoSort, Milerel.Web.Common.CodingExtensions.GetDateAsFormattedString(storeObj.OrderDateTo.Date)));
			}

			// With OnlyOpenBalance, rows with a zero line balance are left out; the else branch
			// uses the same false, false flags as the plain output columns below, unlike the true,
			// true flags on the filters built from user input.
			if (storeObj.OnlyOpenBalance)
			{
				searchObj.Parameters.Add(this.GetSearchProperty("LineBalance", "LineBalance", QueryOperatorEnum.NotEquals, true, true, true,
				0, SortDirection.NoSort, "0"));
			}
			else
			{
				searchObj.Parameters.Add(this.GetSearchProperty("LineBalance", "LineBalance", QueryOperatorEnum.Equals, false, false, true,
				0, SortDirection.NoSort, "0"));
			}

			// Every column that GetOrdersAndDonationsViewModel reads from Results has an entry
			// here with an empty value. The one exception is OrderDate, which is added only when a
			// date bound is set.
			searchObj.Parameters.Add(this.GetSearchProperty("OrderNumber", "OrderNumber", QueryOperatorEnum.Equals, false, false, true,
			0, SortDirection.NoSort, ""));
			searchObj.Parameters.Add(this.GetSearchProperty("OrderLineNumber", "OrderLineNumber", QueryOperatorEnum.Equals, false, false, true,
			0, SortDirection.NoSort, ""));
			searchObj.Parameters.Add(this.GetSearchProperty("OpenBalance", "OpenBalance", QueryOperatorEnum.Equals, false, false, true,
			0, SortDirection.NoSort, ""));
			searchObj.Parameters.Add(this.GetSearchProperty("RecordType", "RecordType", QueryOperatorEnum.Equals, false, false, true,
			0, SortDirection.NoSort, ""));
			searchObj.Parameters.Add(this.GetSearchProperty("ShortName", "ShortName", QueryOperatorEnum.Equals, false, false, true,
			0, SortDirection.NoSort, ""));
			searchObj.Parameters.Add(this.GetSearchProperty("ProductName", "ProductName", QueryOperatorEnum.Equals, false, false, true,
			0, SortDirection.NoSort, ""));
			// An empty or null Subsystem is added like an output column; a set value is added with
			// the filter flags and the value itself.
			if (string.IsNullOrEmpty(storeObj.Subsystem))
			{
				searchObj.Parameters.Add(this.GetSearchProperty("Subsystem", "Subsystem", QueryOperatorEnum.Equals, false, false, true,
				0, SortDirection.NoSort, ""));
			}
			else
			{
				searchObj.Parameters.Add(this.GetSearchProperty("Subsystem", "Subsystem", QueryOperatorEnum.Equals, true, true, true,
				0, SortDirection.NoSort, storeObj.Subsystem));
			}
			searchObj.Parameters.Add(this.GetSearchProperty("LineStatusDescription", "LineStatusDescription", QueryOperatorEnum.Equals, false, false, true,
			0, SortDirection.NoSort, ""));
			searchObj.Parameters.Add(this.GetSearchProperty("FulfillStatusDescription", "FulfillStatusDescription", QueryOperatorEnum.Equals, false, false, true,
			0, SortDirection.NoSort, ""));
			searchObj.Parameters.Add(this.GetSearchProperty("ActualTotalAmount", "ActualTotalAmount", QueryOperatorEnum.Equals, false, false, true,
			0, SortDirection.NoSort, ""));
			searchObj.Parameters.Add(this.GetSearchProperty("BalLessDefinitionReceipt", "BalLessDefinitionReceipt", QueryOperatorEnum.Equals, false, false, true,
			0, SortDirection.NoSort, ""));
			searchObj.Parameters.Add(this.GetSearchProperty("OrderQuantity", "OrderQuantity", QueryOperatorEnum.Equals, false, false, true,
			0, SortDirection.NoSort, ""));
			searchObj.Parameters.Add(this.GetSearchProperty("InvoiceNumber", "InvoiceNumber", QueryOperatorEnum.Equals, false, false, true,
			0, SortDirection.NoSort, ""));
			searchObj.Parameters.Add(this.GetSearchProperty("InvoiceDate", "InvoiceDate", QueryOperatorEnum.Equals, false, false, true,
			0, SortDirection.NoSort, ""));
			searchObj.Parameters.Add(this.GetSearchProperty("BillLabelName", "BillLabelName", QueryOperatorEnum.Equals, false, false, true,
			0, SortDirection.NoSort, ""));
			searchObj.Parameters.Add(this.GetSearchProperty("BillMasterCustomerId", "BillMasterCustomerId", QueryOperatorEnum.Equals, false, false, true,
			0, SortDirection.NoSort, ""));
			searchObj.Parameters.Add(this.GetSearchProperty("BillSubCustomerId", "BillSubCustomerId", QueryOperatorEnum.Equals, false, false, true,
			0, SortDirection.NoSort, ""));
			searchObj.Parameters.Add(this.GetSearchProperty("CustomerName", "CustomerName", QueryOperatorEnum.Equals, false, false, true,
			0, SortDirection.NoSort, ""));
			searchObj.Parameters.Add(this.GetSearchProperty("ShipMasterCustomerId", "ShipMasterCustomerId", QueryOperatorEnum.Equals, false, false, true,
			0, SortDirection.NoSort, ""));
			searchObj.Parameters.Add(this.GetSearchProperty("ShipSubCustomerId", "ShipSubCustomerId", QueryOperatorEnum.Equals, false, false, true,
			0, SortDirection.NoSort, ""));
			searchObj.Parameters.Add(this.GetSearchProperty("ProductCode", "ProductCode", QueryOperatorEnum.Equals, false, false, true,
			0, SortDirection.NoSort, ""));
			searchObj.Parameters.Add(this.GetSearchProperty("ParentProduct", "ParentProduct", QueryOperatorEnum.Equals, false, false, true,
			0, SortDirection.NoSort,""));	
			searchObj.Parameters.Add(this.GetSearchProperty("RateStructure", "RateStructure", QueryOperatorEnum.Equals, false, false, true,
			0, SortDirection.NoSort,""));
			
			// With WarningLimit at 999999999, ErrorLimit is the effective cap unless the
			// application parameter is larger.
			searchObj.EnforceLimits = true;
			searchObj.WarningLimit = 999999999;
			searchObj.ErrorLimit = Milerel.CacheStore.Proxy.CachedApplicationParameter.GetParameterValue<int>("APP", "DEFAULT_MAX_QUERY_SIZE");
			// When the DEFAULT_MAX_QUERY_SIZE parameter yields 0, the cap falls back to 5000 rows.
			if (searchObj.ErrorLimit == 0)
			{
				searchObj.ErrorLimit = 5000;
			}
			searchObj.SetColumnNameToAPIProperties = false;
			return searchObj;
		}
		
		/// <summary>
		/// Loads or creates the orders view model for contextData.ViewModelGuid, runs the order
		/// search and fills Orders, the totals and their formatted strings. With persistState
		/// false, nothing is read from or written to session.
		/// </summary>
		public OrdersAndDonationsViewModel GetOrdersAndDonationsViewModel(string vmPath, bool persistState, OrdersAndDonationsViewModel contextData, string loadMore)
		{
			// Page step used both for the initial MaxRecordsReturn and for each "Orders" load-more
			// request.
			int moreOrderRows = 10;

			// The key is the repository SessionKey plus the model GUID; unlike the lookup key
			// below, it does not include vmPath.
			string sessionKey = this.SessionKey + "." + contextData.ViewModelGuid;
			OrdersAndDonationsViewModel storeObj = null;
			if (persistState)
				storeObj = this.State.Session.Get<OrdersAndDonationsViewModel>(sessionKey);

			if (storeObj == null)
			{
				storeObj = new OrdersAndDonationsViewModel();
				// The default range ends today and starts ORDERVIEWMONTHLIMIT months back; a
				// parameter value of 6 gives AddMonths(-6) from the server date.
				storeObj.OrderDateFrom = Global.App.ServerDateTime.Date.AddMonths(Milerel.CacheStore.Proxy.CachedApplicationParameter.GetParameterValue<short>("MRM","ORDERVIEWMONTHLIMIT") * -1);
				storeObj.OrderDateTo = Global.App.ServerDateTime.Date;
				storeObj.ViewModelGuid = contextData.ViewModelGuid;
				storeObj.CurrencySymbol = "$";
				storeObj.MaxRecordsReturn = moreOrderRows;
				
			}

			// The subsystem list is refreshed on every call, even for a model restored from
			// session, and it is looked up with the Utils logged-in user and org values, not
			// this.UserID.
			var codeList = this.GetCodeListByProperty(Milerel.Web.Common.Utils.LoggedInUserId, Milerel.Web.Common.Utils.CurrentOrgId, Milerel.Web.Common.Utils.CurrentOrgUnitId, "ProductInfo.Products.Subsystem");
			if (codeList != null && codeList.Collection != null)
				storeObj.SubsystemList = codeList.Collection;

			
			// After the copy, ViewModelGuid and Issues are assigned straight from contextData, so
			// these two always come from the caller whatever the copy does.
			Utility.CopyValues<OrdersAndDonationsViewModel>(contextData, storeObj);
			storeObj.ViewModelGuid = contextData.ViewModelGuid;
			storeObj.Issues = contextData.Issues;
			// The comparison is exact and case-sensitive; any other loadMore value leaves
			// MaxRecordsReturn unchanged.
			if (loadMore == "Orders")
				storeObj.MaxRecordsReturn = storeObj.MaxRecordsReturn + moreOrderRows;
			var searchObj = this.GetSearchObjectOrdersAndDonations(storeObj);
			searchObj.Search();
			storeObj.Orders = new List<OrderModel>();
			// MaxRecordsReturn is replaced by the search's TotalRecordCount, so the session copy
			// holds the count from the last search. HasMoreOrders is simply true whenever any row
			// came back.
			storeObj.MaxRecordsReturn = searchObj.TotalRecordCount;
			storeObj.HasMoreOrders = searchObj.Results.Count == 0 ? false : true;
			// The currency code is read once per call from the cached organization record for
			// ORGID and reused for every amount below.
			var currencyCode = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationOrganization.GetCachedData(new Milerel.API.Core.BusinessContext(UserID, ORGID, ORGUNITID), ORGID).CurrencyCode;
			// Totals are reset before the loop so that a model restored from session does not add
			// to its old sums.
			storeObj.TotalOrderAmount = decimal.Zero;
			storeObj.TotalBalanceAmount = decimal.Zero;
			storeObj.CurrentBalanceDue = decimal.Zero;
			if (searchObj.Results.Count > 0)
            {

				// Rows are read by column name. Convert.ToString turns a DBNull into an empty
				// string, while the decimal and integer conversions throw InvalidCastException on
				// DBNull, so those columns are expected to hold values.
				for (int i = 0; i < searchObj.Results.Count; i++)
				{
					var orderModel = new OrderModel();
					if (!Convert.IsDBNull(searchObj.Results[i]["OrderDate"]))
					{
						orderModel.OrderDate = Convert.ToDateTime(searchObj.Results[i]["OrderDate"]);
					}
					// Like the assignment above, this line checks for DBNull, so a row with a
					// null OrderDate gets an empty string.
					orderModel.OrderDateString = Convert.IsDBNull(searchObj.Results[i]["OrderDate"]) ? "" : Convert.ToDateTime(searchObj.Results[i]["OrderDate"]).GetDateAsFormattedString();
					orderModel.OrderNumber = Convert.ToString(searchObj.Results[i]["OrderNumber"]);
					orderModel.OrderLineNumber = Convert.ToDecimal(searchObj.Results[i]["OrderLineNumber"]);
					orderModel.ShortName = Convert.ToString(searchObj.Results[i]["ShortName"]);
					orderModel.ProductName = Convert.ToString(searchObj.Results[i]["ProductName"]);
					orderModel.Subsystem = Convert.ToString(searchObj.Results[i]["Subsystem"]);
					orderModel.LineStatusDescription = Convert.ToString(searchObj.Results[i]["LineStatusDescription"]);
					orderModel.FulfillStatusDescription = Convert.ToString(searchObj.Results[i]["FulfillStatusDescription"]);
					orderModel.ActualTotalAmount = Convert.ToDecimal(searchObj.Results[i]["ActualTotalAmount"]);
					orderModel.LineBalance = Convert.ToDecimal(searchObj.Results[i]["LineBalance"]);
					orderModel.OpenBalance = Convert.ToDecimal(searchObj.Results[i]["OpenBalance"]);

					// Running sums across all rows; with two rows of ActualTotalAmount 100 and 50
					// and LineBalance 20 and 0, TotalOrderAmount is 150 and TotalBalanceAmount is
					// 20.
					storeObj.TotalOrderAmount = storeObj.TotalOrderAmount + orderModel.ActualTotalAmount;
					storeObj.TotalBalanceAmount = storeObj.TotalBalanceAmount + orderModel.LineBalance;
					storeObj.CurrentBalanceDue = storeObj.CurrentBalanceDue + orderModel.OpenBalance;
					orderModel.ActualTotalAmountString = GetFormattedDecimalValue(orderModel.ActualTotalAmount,currencyCode);
					orderModel.LineBalanceString = GetFormattedDecimalValue(orderModel.LineBalance, currencyCode);
					orderModel.OpenBalanceString = GetFormattedDecimalValue(orderModel.OpenBalance, currencyCode);
					orderModel.BalLessDefinitionReceipt = Convert.ToDecimal(searchObj.Results[i]["BalLessDefinitionReceipt"]);
					orderModel.OrderQuantity = Convert.ToInt64(searchObj.Results[i]["OrderQuantity"]);
					orderModel.InvoiceNumber = Convert.ToString(searchObj.Results[i]["InvoiceNumber"]);
					// Set only when the invoice number is non-empty and parses as a 64-bit integer
					// above zero: "0" gives false, "1234" gives true.
					orderModel.HasInvoiceURL = string.IsNullOrEmpty(orderModel.InvoiceNumber) == false && Convert.ToInt64(orderModel.InvoiceNumber) > 0 ? true : false;
					// InvoiceDate is left at its default when the column is DBNull.
					if (!Convert.IsDBNull(searchObj.Results[i]["InvoiceDate"]))
					{
						orderModel.InvoiceDate = Convert.ToDateTime(searchObj.Results[i]["InvoiceDate"]);
					}
					orderModel.BillLabelName = Convert.ToString(searchObj.Results[i]["BillLabelName"]);
					orderModel.BillMasterCustomerId = Convert.ToString(searchObj.Results[i]["BillMasterCustomerId"]);
					orderModel.BillSubCustomerId = Convert.ToInt16(searchObj.Results[i]["BillSubCustomerId"]);
					orderModel.CustomerName = Convert.ToString(searchObj.Results[i]["CustomerName"]);
					orderModel.ShipMasterCustomerId = Convert.ToString(searchObj.Results[i]["ShipMasterCustomerId"]);
					orderModel.ShipSubCustomerId = Convert.ToInt16(searchObj.Results[i]["ShipSubCustomerId"]);
					orderModel.ProductCode = Convert.ToString(searchObj.Results[i]["ProductCode"]);
					orderModel.ParentProduct = Convert.ToString(searchObj.Results[i]["ParentProduct"]);
					orderModel.RateStructure = Convert.ToString(searchObj.Results[i]["RateStructure"]);
					storeObj.Orders.Add(orderModel);
					
				}
            }
			// Grand totals are formatted after the loop; an empty result formats three zeros.
			storeObj.TotalOrderAmountString = GetFormattedDecimalValue(storeObj.TotalOrderAmount, currencyCode);
			storeObj.TotalBalanceAmountString = GetFormattedDecimalValue(storeObj.TotalBalanceAmount, currencyCode);
			storeObj.CurrentBalanceDueString = GetFormattedDecimalValue(storeObj.CurrentBalanceDue, currencyCode);
			// Newest order date comes first. Within a date, OrderNumber is sorted as a string in
			// descending order, and line numbers run ascending.
			storeObj.Orders = storeObj.Orders.OrderByDescending(m => m.OrderDate).ThenByDescending(m => m.OrderNumber).ThenBy(m => m.OrderLineNumber).ToList();
			
			// Dashes in the tag path become dots, so "a-b-c" is stored as "a.b.c".
			storeObj.VmPath = vmPath.Replace("-", ".");
			if (persistState)
				this.State.Session.Set<OrdersAndDonationsViewModel>(sessionKey, storeObj);

			return storeObj;
		}
		
		
		/// <summary>
		/// Get DC, if any should be shown as negative, place it within brackets
		/// </summary>
		public static string GetFormattedDecimalValue(decimal val, string currencyCode = "", bool byPassBraket = false)
		{
		    // A negative value is shown as its absolute value in parentheses unless byPassBraket
		    // is set; -12.5 becomes "(" + 12.5 in the currency format + ")". Zero and positive
		    // values take the plain branch.
		    if (val < 0 && !byPassBraket)
			{
                // The format string from GetCurrencyFormat is spliced into a composite format
                // item, so it becomes the text after the colon in {0:...}.
                return string.Format("({0:" + Milerel.Web.Repositories.Shared.OrderSearchRepository.GetCurrencyFormat(currencyCode) + "})", val * (-1));
		    }
            else
            {
                return string.Format("{0:" + Milerel.Web.Repositories.Shared.OrderSearchRepository.GetCurrencyFormat(currencyCode) + "}", val);
            }			
		}
		
		
        /// <summary>
        /// Replaces storeObj.GenericLookUpViewModel with a lookup model built from the caller's
        /// lookup data, and tags it with the caller's GUID; masterCustomerId and subCustoemerId are
        /// not read here.
        /// </summary>
        private void UpdateChooserVMs(string vmPath, ConstituentCreateOrEditContactTrackingViewModel storeObj, string masterCustomerId, int subCustoemerId, ConstituentCreateOrEditContactTrackingViewModel contextData, int level = 0)
        {
            
            // With no vmPath the lookup path is just "GenericLookUpControlView"; otherwise it
            // hangs off the parent path found at the given level. persistState is passed as false,
            // so the session branches in GetXMLGenericLookUpViewModel do not run from this caller.
            storeObj.GenericLookUpViewModel = GetXMLGenericLookUpViewModel(string.IsNullOrEmpty(vmPath) ? "GenericLookUpControlView" : Utility.GetParentVMPath(vmPath, level) + ".GenericLookUpControlView", false, contextData.GenericLookUpViewModel);
            // CallerViewModelGuid links the lookup back to the contact-tracking model that owns
            // it.
            storeObj.GenericLookUpViewModel.CallerViewModelGuid = contextData.ViewModelGuid;
        }
		
        /// <param name="vmPath">the tag path from top view-model to current usercontrol. Since tag path could be repeated in multiple screens. This prefix is needed to attach to viewmodel cached by session ID</param>
        /// <param name="contextData">instance of viewmodel passed in from tag. it has the input values from tags attributes</param>
        private GenericLookUpViewModel GetXMLGenericLookUpViewModel(string vmPath, bool persistState, GenericLookUpViewModel contextData)
        {
            //if contextData not passed in, then simply created new one and send right away
            if (contextData == null || (contextData != null && string.IsNullOrEmpty(contextData.ChooserName)))
            {
               
                return new GenericLookUpViewModel();
            }
            // This key includes vmPath as passed in, before dashes are replaced, so the same GUID
            // under different paths gets separate session entries.
            string sessionKey = this.SessionKey + "." + vmPath + "." + contextData.ViewModelGuid;
            GenericLookUpViewModel storeObj = null;
            if (persistState)
                storeObj = this.State.Session.Get<GenericLookUpViewModel>(sessionKey);

            if (storeObj == null)
            {
                // The chooser repository is given this repository's State only when it has none,
                // so the two share session access from then on.
                if (chooserRepostiory.State == null)
                {
                    chooserRepostiory.State = this.State;
                }

                // The result's ViewModelGuid is copied from contextData, and the VmPath set here
                // is overwritten at the end of the method.
                storeObj = chooserRepostiory.GetGenericLookUpViewModel(vmPath, true, true, contextData);
                storeObj.ViewModelGuid = contextData.ViewModelGuid;
                storeObj.VmPath = contextData.VmPath;
            }

            // Caller values are merged on every call, both for a fresh model and for one restored
            // from session.
            Utility.CopyValues<GenericLookUpViewModel>(contextData, storeObj);

            storeObj.VmPath = vmPath.Replace("-", ".");
            if (persistState)
                this.State.Session.Set<GenericLookUpViewModel>(sessionKey, storeObj);

            return storeObj;
        }
		
        /// <summary>
        /// Fills the contact type, topic, branch, staff and optional subject lists; with
        /// setDefaults, each list's DefaultCode is also put into the matching field.
        /// </summary>
        private void UpdateCodeListOfVM(ConstituentCreateOrEditContactTrackingViewModel storeObj, string userID, string orgId, string orgUnitId, string topic = null, bool setDefaults = false)
        {
			
             // The organization and unit filter is shared by the two branch lists; it is replaced
             // further down before the subject lookup.
             var parameters = new Dictionary<string, object>() { { "OrganizationId", orgId }, { "OrganizationUnitId", orgUnitId } };
            var codeList = this.GetCodeListByProperty(userID, orgId, orgUnitId, "CustomerInfo.ContactTrackingActivities.CallTypeCode");
            storeObj.ContactTypeList = codeList.Collection;
            if (setDefaults)
                storeObj.ContactType = codeList.DefaultCode;
            
			codeList = this.GetCodeListByProperty(userID, orgId, orgUnitId, "CustomerInfo.ContactTrackingActivities.CallTopicCode");
			storeObj.TopicList = codeList.Collection;
			if (setDefaults)
				storeObj.Topic = codeList.DefaultCode;
			
			codeList = this.GetCodeListByProperty(userID, orgId, orgUnitId, "CustomerInfo.ContactTrackingActivities.DRATATIXOperatorBranchCode", parameters);
			storeObj.DRATATIXOperatorBranchList = codeList.Collection;

			codeList = this.GetCodeListByProperty(userID, orgId, orgUnitId, "CustomerInfo.ContactTrackingActivities.DRATATIXStaffBranchCode", parameters);
			storeObj.DRATATIXStaffBranchList = codeList.Collection;
			// The operator branch always comes from the cached security record of the logged-in
			// user in Utils, not from the userID argument.
			storeObj.DRATATIXOperatorBranchCode = Milerel.API.Generated.GlobalDataCacheInfo.CachedDRATATIXPersonaSecurityUser.GetCachedData(new Milerel.API.Core.BusinessContext(Utils.LoggedInUserId, Utils.CurrentOrgId, Utils.CurrentOrgUnitId), Utils.LoggedInUserId).DRATATIXBranchCode;

			// The comparison is case-insensitive, and a missing parameter record gives null
			// through ?., so no default is applied. When it is "Y", an empty staff branch takes
			// the operator branch.
			if (string.Equals(Milerel.API.Generated.GlobalDataCacheInfo.DRATATIXCachedApplicationParameter.GetCachedData(new Milerel.API.Core.BusinessContext(UserID, orgId, orgUnitId), orgId, orgUnitId, "USR", "USR_Y_DEFAULT_BRANCH_FROM_USER_CL_CRM360")?.ParameterValue, "Y", StringComparison.InvariantCultureIgnoreCase))
			{
				if (String.IsNullOrEmpty(storeObj.DRATATIXStaffBranchCode))
					storeObj.DRATATIXStaffBranchCode = storeObj.DRATATIXOperatorBranchCode;
			}
			// The staff list is filtered by the staff branch settled just above, so this lookup
			// must stay after the defaulting step.
			var staffParameters = new Dictionary<string, object>() { { "OrganizationId", orgId }, { "OrganizationUnitId", orgUnitId }, { "DRATATIXStaffBranchCode", storeObj.DRATATIXStaffBranchCode } };
			codeList = this.GetCodeListByProperty(userID, orgId, orgUnitId, "CustomerInfo.CustomerActivities.StaffUserId", staffParameters);
			storeObj.StaffAssignedList = codeList.Collection;
			// StaffAssigned is kept when the list has no default code, unlike the other fields,
			// which take DefaultCode even when it is empty.
			if (setDefaults && !string.IsNullOrEmpty(codeList.DefaultCode))
				storeObj.StaffAssigned = codeList.DefaultCode;
			// Subjects depend on the topic; only a null topic skips them, and an empty string
			// still runs the lookup. The new parameters hold only CallTopicCode, without the
			// organization keys.
			if (topic != null)
            {
				parameters = new Dictionary<string, object>() { { "CallTopicCode", topic } };
				codeList = this.GetCodeListByProperty(userID, orgId, orgUnitId, "CustomerInfo.ContactTrackingActivities.CallTopicSubcode", parameters);
				storeObj.SubjectList = codeList.Collection;
				if (setDefaults)
					storeObj.Subject = codeList.DefaultCode;
			}
		}
	}
	
}
