/*
 * Renews an order, or one of its lines, by running stored procedures on the server and then
 * loading the order they create. Renew runs a chain of guards first: pending dataset changes, the
 * chosen line's product type, an expired-card question posed as a validation issue, CanRenewOrder
 * and IsAssociatesActive. It returns null at the first guard that fails, usually after asserting
 * an ORD_ON_RENEWAL_ERROR issue. GetStoredProcedureRequest then builds the processing call from
 * the organization's renewal defaults, read through GetDefaultSetupforRenewal, and uses fixed
 * values for settings that are missing. The expired-card question spans two calls to Renew: the
 * first raises the issue and the second reads the answer.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Text;
using TIMSS.Common;
using TIMSS.Enumerations;
using TIMSS.Interfaces;
using TIMSS.SqlObjects;
using Milerel.DataAccess;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.CustomerInfo;

namespace Milerel.API.Base.OrderInfo
{
	public partial class OrderMaster : Milerel.API.Generated.OrderInfo.OrderMaster
	{
		#region Renewal public interface Members
		/// <summary>
		/// Returns the single order loaded from the key that the processing procedure hands back,
		/// or null when any step stops the renewal, so callers must inspect ValidationIssues to
		/// learn why. An OrderLineNumber of 0 means the whole order, and DateTime.MinValue as
		/// RenewalDate means no lower date bound was given.
		/// </summary>
		public override Milerel.API.Generated.OrderInfo.OrderMaster Renew(int OrderLineNumber, DateTime RenewalDate)
		{
			DateTime start;
			DateTime end;
			string ExpiredCreditCardResponse = string.Empty;
			int OrderLineNoToRenew = 0;
			bool IsAssociatesActiveFlag = false;
			// Any uncommitted change in the container's dataset stops the renewal at once,
			// returning null with no issue raised.
			bool checkActiveMembership = this.Container.Dataset.HasChanges();
			OrderMaster RenewedOrder = null;
			bool isExpiredCreditCardFlag = false;

			if (checkActiveMembership)
				return RenewedOrder;

			ShowExpiredIssueOnRenew = false;
			// Clears the error left by an earlier attempt so a retry starts without the old
			// message; every failure below asserts it again under the same key.
			ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_ON_RENEWAL_ERROR", this));

			#region Check for CC Profile
			// Cannot renew consolidated associate products at the product level
			if (OrderLineNumber > 0)
			{
				// Searches the expanded detail list, so the number can match a line below the top
				// level. An unknown line number returns null without an issue.
				OrderDetail tempOrderDetail = (OrderDetail)this.Details.Expand().Find(x => x.OrderLineNumber == OrderLineNumber);
				if (tempOrderDetail == null)
					return RenewedOrder;

				// This check runs before the master-product test, so a CAC line gets this message
				// even if it is also a sub-product.
				if (tempOrderDetail.Product != null && Utilities.StringsEqual(tempOrderDetail.Product.ProductTypeCode, "CAC"))
				{
					this.ValidationIssues.Assert(true, new IssueBase("ORD_ON_RENEWAL_ERROR", this, null, "Consolidated Associate products can only be renewed at the membership level."));
					return RenewedOrder;
				}
				if (tempOrderDetail.Product != null && !tempOrderDetail.Product.MasterProductFlag)
				{
					this.ValidationIssues.Assert(true, new IssueBase("ORD_ON_RENEWAL_ERROR", this, null, "Sub-product cannot be renewed as Master Product."));
					return RenewedOrder;
				}
				// Only the requested line's card is checked here. The flag needs the line to be
				// renewable and its card profile to report an expired card.
				isExpiredCreditCardFlag = tempOrderDetail.IsOrderLineRenewable() && tempOrderDetail.CreditCardInfo != null && tempOrderDetail.CreditCardInfo.CustomerCreditCardProfile != null && tempOrderDetail.CreditCardInfo.CustomerCreditCardProfile.IsCardExpired;
			}
			else
			{
				// For a whole-order renewal, the first renewable line with an expired card is
				// enough to raise the card question.
				foreach (OrderDetail tempOrderDetail in Details.Expand())
				{
					if (tempOrderDetail.IsOrderLineRenewable() && tempOrderDetail.CreditCardInfo != null && tempOrderDetail.CreditCardInfo.CustomerCreditCardProfile != null && tempOrderDetail.CreditCardInfo.CustomerCreditCardProfile.IsCardExpired)
					{
						isExpiredCreditCardFlag = true;
						break;
					}
				}
			}

			// This default answer is sent to the procedure as ip_renew_expired_cc_info and becomes
			// Y only when the user answered YES.
			ExpiredCreditCardResponse = "N";

			if (isExpiredCreditCardFlag)
			{
				string expiredCreditCardAnswer = IsExpiredCreditCardResponded();
				// An empty result means the question was just raised, is still unanswered, or got
				// an answer other than YES or NO, so renewal pauses until the caller responds and
				// calls Renew again. A NO answer falls through and keeps N.
				if (expiredCreditCardAnswer.Length == 0)
				{
					return RenewedOrder;
				}
				else if (expiredCreditCardAnswer == "YES")
				{
					// go ahead and renew
					ExpiredCreditCardResponse = "Y";
				}
			}

			if (ShowExpiredIssueOnRenew == true)
			{
				if (!IsExpiriedOrderIssueConfirmed())
				{
					return RenewedOrder;
				}
			}
			#endregion

			#region Check for CanRenewOrder
			// Rejects orders in status P and orders or lines with nothing renewable; no issue is
			// asserted here.
			if (!CanRenewOrder(OrderLineNumber))
			{
				return RenewedOrder;
			}
			#endregion

			#region Check for Active Associates
			// Assert raises the issue only when its first argument is true, so the error is
			// recorded when some associate is inactive.
			IsAssociatesActiveFlag = IsAssociatesActive(OrderLineNumber);
			this.ValidationIssues.Assert(!IsAssociatesActiveFlag, new IssueBase("ORD_ON_RENEWAL_ERROR", this, null, "Consolidated Associate products can only be renewed at the membership level."));

			if (!IsAssociatesActiveFlag)
			{
				return RenewedOrder;
			}
			#endregion

			OrderLineNoToRenew = OrderLineNumber;
			// If a specific renewdt is passed to this method, calculate the date range
			// for which to search for contracts subject to renewal
			if (RenewalDate != DateTime.MinValue)
			{
				// With a given date, the end-date search window runs from that date to five years
				// later. For example, a date in March of one year gives a window that closes in
				// March five years on.
				start = RenewalDate;
				end = RenewalDate.AddYears(5);
			}
			else
			{
				// DateTime.MinValue is year 1, so adding 1899 years starts the window at the
				// beginning of 1900. The end is five years past the server's current date.
				start = DateTime.MinValue.AddYears(1899);
				end = Global.App.ServerDateTime.Date.AddYears(5);
			}

			IQueryRequest RQ = null;
			IStoredProcedureRequest SRP;
			IQueryResult qrTemp = null;
			string paramValue = null;

			// This procedure runs before the processing procedure. If it fails, its first
			// validation message becomes the renewal error and the processing procedure is never
			// called.
			SRP = new StoredProcedureRequest("AddUserDefinedTypeToTempDB");
			RQ = new QueryRequest(SRP, null);
			qrTemp = Global.App.Execute(BusinessContext, RQ);
			if (!qrTemp.Success)
			{
				this.ValidationIssues.Assert(true, new IssueBase("ORD_ON_RENEWAL_ERROR", this, null, qrTemp.ValidationMessages[0].ToString()));
				return RenewedOrder;
			}

			// ExpiredCreditCardResponse is Y or N at this point and is passed through to
			// ip_renew_expired_cc_info.
			IQueryRequest RQ1 = GetStoredProcedureRequest(OrderLineNoToRenew, start, end, ExpiredCreditCardResponse);
			qrTemp = Global.App.Execute(BusinessContext, RQ1);
			if (!qrTemp.Success)
			{
				this.ValidationIssues.Assert(true, new IssueBase("ORD_ON_RENEWAL_ERROR", this, null, qrTemp.ValidationMessages[0].ToString()));
				return RenewedOrder;
			}
			else if (qrTemp.DataSet.Tables["ParameterReturnValues"].Rows.Count != 2)
			{
				this.ValidationIssues.Assert(true, new IssueBase("ORD_ON_RENEWAL_ERROR", this, null, "Error fetching output results."));
				return RenewedOrder;
			}
			else if (qrTemp.DataSet.Tables["ParameterReturnValues"].Rows[0]["ParameterValue"].ToString() == "0")
			{
				// A first value of 0 marks success, and the second value then holds the key used
				// to load the renewed order. Any other first value makes the second value the
				// error text asserted in the final branch.
				paramValue = qrTemp.DataSet.Tables["ParameterReturnValues"].Rows[1]["ParameterValue"].ToString();

				if (paramValue.Length > 0)
				{ 
					OrderMasters tempOrderMasters = null;
					// Fill with the returned key loads the matching orders into this fresh
					// collection.
					tempOrderMasters = (OrderMasters)GetCollection(NamespaceEnum.OrderInfo, "OrderMasters");
					tempOrderMasters.Fill(paramValue);

					// return order should be one this should be fine... But in case if return multiple then exception should be handle
					if (tempOrderMasters.Count == 1)
					{
						RenewedOrder = (OrderMaster)tempOrderMasters[0];
						return RenewedOrder;
					}
				}
				this.ValidationIssues.Assert(true, new IssueBase("ORD_ON_RENEWAL_ERROR", this, null, "Error while fetching renewed order number."));
				return RenewedOrder;
			}
			else
			{
				this.ValidationIssues.Assert(true, new IssueBase("ORD_ON_RENEWAL_ERROR", this, null, qrTemp.DataSet.Tables["ParameterReturnValues"].Rows[1]["ParameterValue"].ToString()));
				return RenewedOrder;
			}

		}

		/// <summary>
		/// Returns true only when the order status is not P and a renewable line exists: the given
		/// line when oLineNumber is above 0, otherwise any item of Details. A line number that
		/// matches nothing gives false.
		/// </summary>
		public override bool CanRenewOrder(int oLineNumber = 0)
		{
			OrderDetail renewableOrderLine = null;
			bool renewableOrderLineExists = false;
			//order is renewable only if not in full process status
			if (!Utilities.StringsEqual(this.OrderStatusCode, "P"))
			{
				if (oLineNumber > 0)
				{
					renewableOrderLine = (OrderDetail)this.Details.Expand().Find(x => x.OrderLineNumber == oLineNumber);
					if (renewableOrderLine != null)
						renewableOrderLineExists = renewableOrderLine.IsOrderLineRenewable();
				}
				else
				{
					// Unlike the single-line lookup, this loop walks Details directly rather than
					// its expanded list, and it stops at the first renewable line.
					for (int i = 0; i <= (Details.Count - 1); i++)
					{
						renewableOrderLine = (OrderDetail)Details[i];
						if (renewableOrderLine.IsOrderLineRenewable())
						{
							renewableOrderLineExists = true;
							break;
						}
					}
				}
			}
			return renewableOrderLineExists;
		}

		/// <summary>
		/// Check to see if there are any associates which belong to a consolidated product and that
		/// are also themselves members.  If there are associates, then ALL of them must be in an
		/// active state or else we can't renew this order
		/// </summary>
		protected virtual bool IsAssociatesActive(int OrderLineNumber)
		{
			Milerel.API.Generated.OrderInfo.OrderMembershipAssociates assoc = null;

			// Loads the associates for this order and line. With an OrderLineNumber of 0, the line
			// filter is the string 0.
			assoc = (Milerel.API.Generated.OrderInfo.OrderMembershipAssociates)this.GetCollection(NamespaceEnum.OrderInfo, "OrderMembershipAssociates");
			assoc.Filter.Add("OrderNumber", this.OrderNumber);
			assoc.Filter.Add("OrderLineNumber", Convert.ToString(OrderLineNumber));
			assoc.Fill();

			// No associates means nothing blocks the renewal, so the method falls through to true.
			if (assoc.Count > 0)
			{
				foreach (Milerel.API.Generated.OrderInfo.OrderMembershipAssociate OrderAssociate in assoc)
				{
					// A single inactive associate customer is enough to return false.
					if (!Milerel.API.Base.CustomerInfo.CustomerCommon.HelperObject.IsCustomerActive(OrderAssociate.Customer))
					{
						return false;
					}

				}
			}

			return true;
		}

		#endregion

		#region Renewal Protected Members
	
		/// <summary>
		/// Returns true only when the setup table exists and RENEW_PROFORMA_ORDERS equals Y in any
		/// letter case. A missing setting gives false here, whereas GetStoredProcedureRequest sends
		/// Y to the procedure for the same missing setting.
		/// </summary>
		public override bool IsRenewProformaOrders
		{
			get
			{
				Hashtable htRenewalRec = GetDefaultSetupforRenewal();

				// Convert.ToString of a missing key's null gives an empty string, so the
				// comparison yields false instead of throwing.
				return htRenewalRec != null && Convert.ToString(htRenewalRec["RENEW_PROFORMA_ORDERS"]).ToUpper() == "Y";
			}    
		}
	
		/// <summary>
		/// Runs one query that joins user parameters to this organization and unit's default ORD650
		/// setup. Returns parameter names mapped to default values, or null when no row comes back.
		/// Each call queries the database again, and both IsRenewProformaOrders and
		/// GetStoredProcedureRequest call it.
		/// </summary>
		protected virtual Hashtable GetDefaultSetupforRenewal()
		{
			SimpleRequest req = null;
			StringBuilder builder = new StringBuilder();
			RequestSet rs = null;
			IResultSet rt = null;
			DataSet ds = null;
			Hashtable htRenewalDefaults = null;

			//Query to get the default values for the parameter
			builder.Append("SELECT PARAMETER_NAME, DEFAULT_VALUE ");
			builder.Append(" FROM TRS_USER_PARAMETER TUP (NOLOCK) ");
			builder.Append(" INNER JOIN TRS_USER_SETUP TUS (NOLOCK) ");
			builder.Append(" ON TUP.ORG_ID = TUS.ORG_ID ");
			builder.Append(" AND TUP.ORG_UNIT_ID = TUS.ORG_UNIT_ID ");
			builder.Append(" AND TUP.SETUP_CODE = TUS.SETUP_CODE  ");
			builder.Append(" AND TUP.APPLICATION = TUS.APPLICATION ");
			// The organization and unit values are embedded in the SQL text, with single quotes
			// doubled by EscapeSqlValue.
			builder.Append("WHERE TUS.ORG_ID = '" + EscapeSqlValue(this.OrganizationId));
			builder.Append("' and TUS.ORG_UNIT_ID = '" + EscapeSqlValue(this.OrganizationUnitId));
			builder.Append("' AND TUS.APPLICATION = 'ORD650' ");
			builder.Append(" AND TUS.DEFAULT_FLAG = 'Y' ");

			req = new SimpleRequest("RenewaldefaultSetup", builder.ToString(), null);
			rs = new RequestSet();
			rt = Global.App.GetData(this.BusinessContext, req);
			ds = rt.Unpack();

			if (rs != null)
			{
				rs.Clear();
				rs = null;
			}

			if (ds != null && ds.Tables != null && ds.Tables.Count > 0 && ds.Tables[0].Rows != null && ds.Tables[0].Rows.Count > 0)
			{
				htRenewalDefaults = new Hashtable();
				foreach (DataRow row in ds.Tables[0].Rows)
				{
					// Hashtable.Add throws ArgumentException if the query returns the same
					// PARAMETER_NAME twice. The keys and values are the raw column objects.
					htRenewalDefaults.Add(row[0], row[1]);
				}
			}
			else
			{
				htRenewalDefaults = null;
			}

			return htRenewalDefaults;
		}

		/// <summary>
		/// Doubles each single quote so the value can sit inside a quoted SQL literal; for example,
		/// O'Hara becomes O''Hara. Null stays null, and concatenating it then adds nothing between
		/// the quotes.
		/// </summary>
		private static string EscapeSqlValue(string value)
		{
			return value == null ? null : value.Replace("'", "''");
		}

		/// <summary>
		/// Builds the usp_ORD650_Process_SP call for this order. It passes fixed run values, the
		/// date window, each renewal setting or its default, the open batch, and the two output
		/// parameters that Renew reads back.
		/// </summary>
		protected virtual IQueryRequest GetStoredProcedureRequest(int orderLineNoToRenew, DateTime renewalStartDate, DateTime renewalEndDate, string renewExpiredCCInfo)
		{
			string blank = null;
			IStoredProcedureRequest sp = new StoredProcedureRequest("usp_ORD650_Process_SP");
			string filterCriteria = string.Empty;
			Hashtable htRenewalSetup = new Hashtable();

			// A null setup becomes an empty table, so every lookup below returns null and takes
			// its default.
			htRenewalSetup = GetDefaultSetupforRenewal() ?? new Hashtable();

			if (orderLineNoToRenew == 0)
			{
				filterCriteria = "ORDER_DETAIL.ORDER_NO = '" + EscapeSqlValue(OrderNumber) + "'";
			}
			else
			{
				filterCriteria = "ORDER_DETAIL.ORDER_NO = '" + EscapeSqlValue(OrderNumber) + "'  and ORDER_DETAIL.ORDER_LINE_NO = " + orderLineNoToRenew;
			}

			sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_trs_job_id", 0, ParameterDirection.Input));
			sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_called_from", "ORD001", ParameterDirection.Input));
			sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_user", this.AddModOperatorAlias.ToUpper(), ParameterDirection.Input));
			sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_run_mode", "PROD", ParameterDirection.Input));
			sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_org_id", this.OrganizationId, ParameterDirection.Input));
			sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_org_unit_id", this.OrganizationUnitId, ParameterDirection.Input));
			sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_order_no_to_renew", this.OrderNumber, ParameterDirection.Input));
			sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_order_line_no_to_renew", orderLineNoToRenew, ParameterDirection.Input));

			sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_parent_product", blank, ParameterDirection.Input));
			sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_product_code", blank, ParameterDirection.Input));
			sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_end_date_from", renewalStartDate, ParameterDirection.Input));
			sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_end_date_to", renewalEndDate, ParameterDirection.Input));

			// renewal setup
			if (htRenewalSetup["MARKET_CODE"] == DBNull.Value || string.IsNullOrEmpty((string)htRenewalSetup["MARKET_CODE"])) 
			{
				// Each setting below follows one pattern. A missing key gives null from the
				// Hashtable, which is not DBNull.Value, and the string cast of null is then empty,
				// so missing, DBNull and empty values all take the fixed default in the first
				// branch.
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_market_code", blank, ParameterDirection.Input));
			}
			else
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_market_code", Convert.ToString(htRenewalSetup["MARKET_CODE"]), ParameterDirection.Input));
			}

			if (htRenewalSetup["ORDER_METHOD"] == DBNull.Value || string.IsNullOrEmpty((string)htRenewalSetup["ORDER_METHOD"]))
			{
				// The default order method is RETAIN; further down, the default card-on-file mode
				// is BOTH.
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_order_method_code", "RETAIN", ParameterDirection.Input));
			}
			else
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_order_method_code", Convert.ToString(htRenewalSetup["ORDER_METHOD"]), ParameterDirection.Input));
			}

			if (htRenewalSetup["CC_ON_FILE"] == DBNull.Value || string.IsNullOrEmpty((string)htRenewalSetup["CC_ON_FILE"]))
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_cc_on_file", "BOTH", ParameterDirection.Input));
			}
			else
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_cc_on_file", Convert.ToString(htRenewalSetup["CC_ON_FILE"]), ParameterDirection.Input));
			}

			if (htRenewalSetup["RENEW_PROFORMA_ORDERS"] == DBNull.Value || string.IsNullOrEmpty((string)htRenewalSetup["RENEW_PROFORMA_ORDERS"]))
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_renew_proforma_orders", "Y", ParameterDirection.Input));
			}
			else
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_renew_proforma_orders", Convert.ToString(htRenewalSetup["RENEW_PROFORMA_ORDERS"]), ParameterDirection.Input));
			}

			if (htRenewalSetup["CREATE_INVOICED_ORDERS"] == DBNull.Value || string.IsNullOrEmpty((string)htRenewalSetup["CREATE_INVOICED_ORDERS"]))
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_create_invoiced_order", "N", ParameterDirection.Input));
			}
			else
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_create_invoiced_order", Convert.ToString(htRenewalSetup["CREATE_INVOICED_ORDERS"]), ParameterDirection.Input));
			}

			if (htRenewalSetup["ACTIVATE_ZERO_DOLLAR_ORDERS"] == DBNull.Value || string.IsNullOrEmpty((string)htRenewalSetup["ACTIVATE_ZERO_DOLLAR_ORDERS"]))
			{
				// The ACTIVATE_ZERO_DOLLAR_ORDERS setting feeds ip_activate_complementary_orders
				// and defaults to Y.
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_activate_complementary_orders", "Y", ParameterDirection.Input));
			}
			else
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_activate_complementary_orders", Convert.ToString(htRenewalSetup["ACTIVATE_ZERO_DOLLAR_ORDERS"]), ParameterDirection.Input));
			}

			if (htRenewalSetup["USE_RATE_STRUCTURE_DEFAULT"] == DBNull.Value || string.IsNullOrEmpty((string)htRenewalSetup["USE_RATE_STRUCTURE_DEFAULT"]))
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_use_rate_structure_default", "N", ParameterDirection.Input));
			}
			else
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_use_rate_structure_default", Convert.ToString(htRenewalSetup["USE_RATE_STRUCTURE_DEFAULT"]), ParameterDirection.Input));
			}

			if (htRenewalSetup["RENEW_BY_BILL_TO"] == DBNull.Value || string.IsNullOrEmpty((string)htRenewalSetup["RENEW_BY_BILL_TO"]))
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_renew_by_billto", "N", ParameterDirection.Input));
			}
			else
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_renew_by_billto", Convert.ToString(htRenewalSetup["RENEW_BY_BILL_TO"]), ParameterDirection.Input));
			}

			if (htRenewalSetup["REFRESH_ZIP_LINKS"] == DBNull.Value || string.IsNullOrEmpty((string)htRenewalSetup["REFRESH_ZIP_LINKS"]))
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_refresh_ziplink", "Y", ParameterDirection.Input));
			}
			else
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_refresh_ziplink", Convert.ToString(htRenewalSetup["REFRESH_ZIP_LINKS"]), ParameterDirection.Input));
			}

			if (htRenewalSetup["ADD_DONATION_REQUEST"] == DBNull.Value || string.IsNullOrEmpty((string)htRenewalSetup["ADD_DONATION_REQUEST"]))
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_add_donation_line", "N", ParameterDirection.Input));
			}
			else
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_add_donation_line", Convert.ToString(htRenewalSetup["ADD_DONATION_REQUEST"]), ParameterDirection.Input));
			}

			// copying shipvia from order line to relted orders
			if (htRenewalSetup["COPY_SHIP_VIA_FROM_ORDER_LINE"] == DBNull.Value || string.IsNullOrEmpty((string)htRenewalSetup["COPY_SHIP_VIA_FROM_ORDER_LINE"]))
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_Copy_Ship_Via_From_Order_Line", "N", ParameterDirection.Input));
			}
			else
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_Copy_Ship_Via_From_Order_Line", Convert.ToString(htRenewalSetup["COPY_SHIP_VIA_FROM_ORDER_LINE"]), ParameterDirection.Input));
			}

			// donation parameters
			if (htRenewalSetup["DONATION_PARENT_PRODUCT"] == DBNull.Value || string.IsNullOrEmpty((string)htRenewalSetup["DONATION_PARENT_PRODUCT"]))
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_donation_parent_product", blank, ParameterDirection.Input));
			}
			else
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_donation_parent_product", Convert.ToString(htRenewalSetup["DONATION_PARENT_PRODUCT"]), ParameterDirection.Input));
			}

			if (htRenewalSetup["DONATION_PRODUCT_CODE"] == DBNull.Value || string.IsNullOrEmpty((string)htRenewalSetup["DONATION_PRODUCT_CODE"]))
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_donation_parent_code", blank, ParameterDirection.Input));
			}
			else
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_donation_parent_code", Convert.ToString(htRenewalSetup["DONATION_PRODUCT_CODE"]), ParameterDirection.Input));
			}

			if (htRenewalSetup["DONATION_RATE_STRUCTURE"] == DBNull.Value || string.IsNullOrEmpty((string)htRenewalSetup["DONATION_RATE_STRUCTURE"]))
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_donation_rate_structure", blank, ParameterDirection.Input));
			}
			else
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_donation_rate_structure", Convert.ToString(htRenewalSetup["DONATION_RATE_STRUCTURE"]), ParameterDirection.Input));
			}

			if (htRenewalSetup["DONATION_RATE_CODE"] == DBNull.Value || string.IsNullOrEmpty((string)htRenewalSetup["DONATION_RATE_CODE"]))
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_donation_rate_code", blank, ParameterDirection.Input));
			}
			else
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_donation_rate_code", Convert.ToString(htRenewalSetup["DONATION_RATE_CODE"]), ParameterDirection.Input));
			}

			// passing donation override amount to zero
			sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_donation_override_amount", 0, ParameterDirection.Input));

			// passing renew cc info flag
			sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_renew_expired_cc_info", renewExpiredCCInfo, ParameterDirection.Input));

			// The filter built above is passed as text for the procedure to apply.
			sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_filter_criteria", filterCriteria, ParameterDirection.Input));

			if (htRenewalSetup["INVOICE_ON_START_DATE"] == DBNull.Value || string.IsNullOrEmpty((string)htRenewalSetup["INVOICE_ON_START_DATE"]))
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_invoice_on_start_date", "Y", ParameterDirection.Input));
			}
			else
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_invoice_on_start_date", Convert.ToString(htRenewalSetup["INVOICE_ON_START_DATE"]), ParameterDirection.Input));
			}

			// Without an open batch, both batch parameters are empty strings. The open batch id is
			// sent as ip_POS_BATCH only when its PosFlag is set.
			if (CurrentOpenBatchInfo != null)
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_batch_id", CurrentOpenBatchInfo.BatchId, ParameterDirection.Input));
			}
			else
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_batch_id", string.Empty, ParameterDirection.Input));
			}

			if (CurrentOpenBatchInfo != null && CurrentOpenBatchInfo.PosFlag)
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_POS_BATCH", CurrentOpenBatchInfo.BatchId, ParameterDirection.Input));
			}
			else
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_POS_BATCH", string.Empty, ParameterDirection.Input));
			}

			// Only these two parameters are outputs. Renew expects exactly two rows back and reads
			// them by position.
			sp.InvocationParameters.Add(new StoredProcedureParameterItem("op_ErrorNo", "", ParameterDirection.Output));
			sp.InvocationParameters.Add(new StoredProcedureParameterItem("op_ErrorMessage", "", ParameterDirection.Output));

			// A null or empty transfer order number is sent as the integer 0 instead of a string.
			if ((object)this.RenewalTransferOrderNo == DBNull.Value || string.IsNullOrEmpty(this.RenewalTransferOrderNo))
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_TransferRenewalOrderNumber", 0, ParameterDirection.Input));
			}
			else
			{
				sp.InvocationParameters.Add(new StoredProcedureParameterItem("ip_TransferRenewalOrderNumber", this.RenewalTransferOrderNo, ParameterDirection.Input));
			}

			return new QueryRequest(sp, null);
		}

		/// <summary>
		/// Works in two rounds. With no pending card issue, it raises ORD_CREDIT_CARD_EXPIRED_ISSUE
		/// and returns empty so Renew stops. Once the issue carries a response, it returns YES or
		/// NO regardless of letter case. An unanswered issue returns empty and stays in place; any
		/// other answer returns empty and the issue is removed.
		/// </summary>
		protected virtual string IsExpiredCreditCardResponded()
		{
			IssueBase renewalIssue = ValidationIssues[IssueBase.GetIssueKey("ORD_CREDIT_CARD_EXPIRED_ISSUE", this)];
			string selectedResult = string.Empty;

			if (renewalIssue == null)
			{
				ValidationIssues.Assert(true, new IssueBase("ORD_CREDIT_CARD_EXPIRED_ISSUE", this, null));
			}
			else
			{
				if (renewalIssue != null && renewalIssue.Responded)
				{
					if (renewalIssue.Responses.SelectedResponse.Value.ToUpper() == "YES")
					{
						selectedResult = "YES";
					}
					else if(renewalIssue.Responses.SelectedResponse.Value.ToUpper() == "NO")
					{
						selectedResult = "NO";
					}
					// Removing the issue after reading it means the answer applies to one renewal
					// attempt only, and the next attempt asks again.
					ValidationIssues.Remove(renewalIssue);
				}
			}

			return selectedResult;
		}

		#endregion

		#region  Security Override Functionality
		/// <summary>
		/// Reads and writes _TransferedToAlternateEditionExists with no other logic.
		/// </summary>
		public virtual bool TransferedToAlternateEditionExists
		{
			get
			{
				return this._TransferedToAlternateEditionExists;
			}
			set
			{
				this._TransferedToAlternateEditionExists = value;
			}
		}
		#endregion
	}
}
