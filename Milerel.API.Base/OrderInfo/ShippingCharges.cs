/*
 * Works out shipping charges for each line of an order and holds them as a list of ShippingCharge
 * items. The OrderMaster constructors run the whole calculation at once. CreateShippingCharges
 * flattens the eligible order details into a working DataTable, each line is priced by its
 * calculation code through GetShippingChargesPerOrderLine and the cached rate tables, and
 * BuildPerOrderRs collects per-order amounts by ship via, calculation code and ship-to customer.
 * SetPercentageForLine then gives each line a share of its group's per-order charge, a last-line
 * step puts rounding leftovers on one line, and component amounts are folded into their parent
 * lines. Group totals are cached per instance in two hashtables, so an instance reflects the order
 * as it stood when it was built.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Linq;
using TIMSS.Common;
using TIMSS.Configuration;
using Global = Milerel.Global;

using Milerel.API.Core;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.ProductInfo;
using TIMSS.SqlObjects;
using Milerel.API.Base.OrderInfo;
using Milerel.DataAccess.Utility;
namespace Milerel.API.Base.OrderInfo
{
	/// <summary>
	/// Typed list of ShippingCharge results, filled either by the calculation that an OrderMaster
	/// constructor runs or through Add; the instance owns the items for disposal.
	/// </summary>
	[Serializable]
	public class ShippingCharges : CollectionBase, IDisposable
	{
		#region Private variables

		/// <summary>
		/// Order whose details are priced. It is null when the string-only constructor is used, and
		/// the calculation reads it throughout, so only the OrderMaster constructors can run a
		/// calculation.
		/// </summary>
		private Milerel.API.Generated.OrderInfo.OrderMaster _OrderMaster = null;

        /// <summary>
        /// Cache of group totals over all lines, invoiced or not. Keys are ship via, calculation
        /// code and customer, plus a suffix such as -WEIGHT. GetTotalsForOrder fills it and nothing
        /// clears it, so totals stay as they were when first computed.
        /// </summary>
        private Hashtable _Totals = new Hashtable();
        /// <summary>
        /// Same kind of cache as _Totals, but only lines with no invoice number are counted;
        /// SetPercentageForLine reads it when it splits per-order charges.
        /// </summary>
        private Hashtable _TotalsUninvoced = new Hashtable();

		#endregion

		#region Public properties
		/// <summary>
		/// Context passed to every cached rate lookup and to the stored procedure call; the base
		/// constructor builds it from user, org and org unit ids.
		/// </summary>
		private  BusinessContext _BusinessContext ;
		#endregion

		/// <summary>
		/// Currency used to round each line's base amount just before its ShippingCharge is
		/// created.
		/// </summary>
		private string _BaseCurrencyCode;

		/// <summary>
		/// When true, payment status plays no part: CreateShippingCharges does not even add the
		/// payments_flag column, so every read of that column must stay behind a check of this
		/// flag.
		/// </summary>
		private bool _boolIgnorePayments = false;
		/// <summary>
		/// Disposes each item that implements IDisposable, then empties the list, so no charges
		/// remain afterwards.
		/// </summary>
		public void Dispose()
		{
			foreach (object item in this.List)
			{
				IDisposable disposableItem = item as IDisposable;
				if (disposableItem != null)
					disposableItem.Dispose();
			}
			this.List.Clear();
		}

		#region Public Indexers/Methods/Events

		/// <summary>
		/// Returns null for an index outside the list instead of throwing, so callers must check
		/// the result.
		/// </summary>
		public ShippingCharge this[int nIndex]
		{
			get
			{
				if (nIndex >= 0 & nIndex < this.List.Count)
				{ //** if element found in dataset
					return (ShippingCharge)this.List[nIndex];
				}
				else
				{ //** if element not found in dataset
					return null;
				}
			}
		}

		/// <summary>
		/// Appends without checking for duplicate order lines.
		/// </summary>
		public void Add(ShippingCharge oObject)
		{
			List.Add(oObject);
		}
		/// <summary>
		/// Only sets up the business context; no calculation runs and the list starts empty.
		/// </summary>
		public ShippingCharges(string UserId, string OrgId, string OrgUnitId)
			
		{
			_BusinessContext = new BusinessContext(UserId, OrgId, OrgUnitId);
		}
		/// <summary>
		/// Calculates straight away with payment status taken into account. The base currency and
		/// the order reference must be set before the calculation, because rounding and
		/// CreateShippingCharges read them.
		/// </summary>
		public ShippingCharges(Milerel.API.Generated.OrderInfo.OrderMaster oMaster)
			: this(oMaster.Container.BusinessContext.UserId, oMaster.Container.BusinessContext.OrgId, oMaster.Container.BusinessContext.OrgUnitId)
		{
			_BaseCurrencyCode = oMaster.BaseCurrency;
			_OrderMaster = oMaster; //* set reference to master object
			CalculateShippingChargesForOrderDetails();
		}
		/// <summary>
		/// Same as the other OrderMaster constructor, but the caller can switch off payment checks.
		/// The flag must be stored before the calculation, since CreateShippingCharges uses it to
		/// decide whether the payments_flag column exists.
		/// </summary>
		public ShippingCharges(Milerel.API.Generated.OrderInfo.OrderMaster oMaster,bool boolIgnorePayments)
			: this(oMaster.Container.BusinessContext.UserId, oMaster.Container.BusinessContext.OrgId, oMaster.Container.BusinessContext.OrgUnitId)
		{
			_boolIgnorePayments = boolIgnorePayments;
			_BaseCurrencyCode = oMaster.BaseCurrency;
			_OrderMaster = oMaster; //* set reference to master object
			CalculateShippingChargesForOrderDetails();
		}

		public BusinessContext BusinessContext
		{
			get { return _BusinessContext; }
		}

		/// <summary>
		/// Runs four passes over the working table. First it prices each line and records per-order
		/// amounts by group. Then it reduces new per-order charges by what invoiced or paid lines
		/// already carry. Next it spreads each group's per-order charge over its lines by
		/// percentage and corrects rounding on the last line. Finally it totals each line with its
		/// components and adds a ShippingCharge for each line that is recalculated.
		/// </summary>
		private void CalculateShippingChargesForOrderDetails()
		{
			DataTable dtShippingLines = new DataTable();
			DataTable oAmountperShipping = new DataTable();
			DataTable otblResult = new DataTable();
			int intLine = 0;
			decimal decBaseShippingAmount = 0;
			decimal decActualShippingAmount = 0;
			int intShippingcharges = 0;
			Int64 lngProductId = 0;
			string strInvoiceNo = null;
			string strShipVia = null;
			string strShipCalCode = null;
			string strCustomer = null;
			string strShipToCountry = null;
			string strSubsystem = null;
			string strShipOrgId = null;
			string strOrgUnitId = null;
			string strPaymentFlag = null;
			string strOrderNumber = "";
			decimal decBaseExtendedAmt = 0;
			decimal decActualExtendedAmt = 0;
			decimal decBaseLineAmount = 0;
			decimal decActualLineAmount = 0;

			decimal decBaseSurchargeAmount = 0;
			decimal decActualSurchargeAmount = 0;
			decimal decBasePerLineAmount = 0;
			decimal decActualPerLineAmount = 0;
			decimal decBaseSpaceCrAmount = 0;
			decimal decBaseTradeCrAmount = 0;
			decimal decActualSpaceCrAmount = 0;
			decimal decActualTradeCrAmount = 0;

			decimal BaseAdjustment = 0;
			decimal ActualAdjustment = 0;
			DateTime orderDate;
			int orderQty = 0;
			int intOrderLineNo = 0;
			decimal decXRate = 0;
			string strCurrencyCode = null;
			decimal decPackageUnitWeight=0;
			// When no detail qualifies, the working table has no columns at all, which is why the
			// empty check comes before any column is read.
			dtShippingLines = CreateShippingCharges();

			if (dtShippingLines.Rows.Count == 0)
				return;

			// Per-group table with one row per ship via, calculation code and ship-to customer;
			// BuildPerOrderRs fills it inside the loop below.
			oAmountperShipping = CreatePerOrderRs();

			for (intLine = 0; intLine <= dtShippingLines.Rows.Count - 1; intLine++)
			{
				
				//ship via and shipping calc method code shouldn't be null
				strShipVia = TIMSS.Common.Functions.NVLString(dtShippingLines.Rows[intLine]["ship_via_code"]);
				// Lines with no ship via or no calculation code (waived lines keep an empty code)
				// get no charge computed here but keep their row for the later passes.
				strShipCalCode = TIMSS.Common.Functions.NVLString(dtShippingLines.Rows[intLine]["shipping_calculation_code"]);
				if (string.IsNullOrEmpty(strShipVia) || string.IsNullOrEmpty(strShipCalCode))
					continue;

				//wavie shipping and manual shipping not checked
				if ((!TIMSS.Common.Utilities.StringsEqual(TIMSS.Common.Functions.NVLString(dtShippingLines.Rows[intLine]["waive_shipping_flag"]), "N") ||
					!TIMSS.Common.Utilities.StringsEqual(TIMSS.Common.Functions.NVLString(dtShippingLines.Rows[intLine]["manual_ship_flag"]), "N")))
					continue;



				// A line gets here only when both its waive flag and its manual flag are exactly
				// N. An empty waive flag, which CreateShippingCharges leaves when it cannot
				// decide, also skips the line.
				lngProductId = Convert.ToInt64(dtShippingLines.Rows[intLine]["Product_Id"]);
				strOrderNumber = TIMSS.Common.Functions.NVLString(dtShippingLines.Rows[intLine]["order_no"]);
				intOrderLineNo = Convert.ToInt16(dtShippingLines.Rows[intLine]["Order_line_no"]);
				strInvoiceNo = TIMSS.Common.Functions.NVLString(dtShippingLines.Rows[intLine]["invoice_no"]);

				// The ship-to customer key is the master id and sub id run together with no
				// separator, matching the ship_customer column used by BuildPerOrderRs and the
				// later passes; GetTotalsForOrder instead takes the two joined by a pipe.
				strCustomer = TIMSS.Common.Functions.NVLString(dtShippingLines.Rows[intLine]["ship_master_customer_id"]) + dtShippingLines.Rows[intLine]["ship_sub_customer_id"];

				strShipToCountry = TIMSS.Common.Functions.NVLString(dtShippingLines.Rows[intLine]["ShipTo_country_code"]);
				strSubsystem = TIMSS.Common.Functions.NVLString(dtShippingLines.Rows[intLine]["Subsystem"]);
				strShipOrgId = TIMSS.Common.Functions.NVLString(dtShippingLines.Rows[intLine]["Org_ID"]);
				strOrgUnitId = TIMSS.Common.Functions.NVLString(dtShippingLines.Rows[intLine]["Org_Unit_ID"]);
				// payments_flag exists only when payments are not ignored; otherwise
				// strPaymentFlag keeps its last value.
				if(!_boolIgnorePayments)
					strPaymentFlag = TIMSS.Common.Functions.NVLString(dtShippingLines.Rows[intLine]["payments_flag"]);
				decBaseExtendedAmt = Convert.ToDecimal(dtShippingLines.Rows[intLine]["base_extended_amount"]);
				decActualExtendedAmt = Convert.ToDecimal(dtShippingLines.Rows[intLine]["actual_extended_amount"]);
                BaseAdjustment = Convert.ToDecimal(dtShippingLines.Rows[intLine]["base_adjustment"]);
                ActualAdjustment = Convert.ToDecimal(dtShippingLines.Rows[intLine]["actual_adjustment"]);
                decBaseSpaceCrAmount = Convert.ToDecimal(dtShippingLines.Rows[intLine]["base_space_credit_amount"]);
                decActualSpaceCrAmount = Convert.ToDecimal(dtShippingLines.Rows[intLine]["actual_space_credit_amount"]);
                decBaseTradeCrAmount = Convert.ToDecimal(dtShippingLines.Rows[intLine]["base_trade_for_service_amount"]);
                decActualTradeCrAmount = Convert.ToDecimal(dtShippingLines.Rows[intLine]["actual_trade_for_service_amount"]);
				orderDate = Convert.ToDateTime(dtShippingLines.Rows[intLine]["order_date"]);
				orderQty = Convert.ToInt16(dtShippingLines.Rows[intLine]["order_qty"]);
				decXRate = Convert.ToDecimal(dtShippingLines.Rows[intLine]["XRate"]);
				strCurrencyCode = Convert.ToString(dtShippingLines.Rows[intLine]["Currency_Code"]);
				decPackageUnitWeight = Convert.ToDecimal(dtShippingLines.Rows[intLine]["Weight"]);
				// Only GetTotalsForOrder fills these totals, for schedule lines; every other code
				// passes a total weight of zero.
				decimal TotalWeight = 0;
                decimal TotalQty = 0;
                decimal TotalZeroOrderQty = 0;

				// BY_SCHEDULE prices on the totals of all lines that share ship via, calculation
				// code and customer; every other code uses the line's own net amount. Example:
				// extended 100, adjustment -10, trade credit 5 and space credit 5 give a net line
				// amount of 80.
				if(strShipCalCode == "BY_SCHEDULE")
					GetTotalsForOrder(false,dtShippingLines, strShipCalCode, strShipVia, string.Format("{0}|{1}",dtShippingLines.Rows[intLine]["ship_master_customer_id"],dtShippingLines.Rows[intLine]["ship_sub_customer_id"]), ref TotalWeight, ref decBaseLineAmount, ref decActualLineAmount, ref TotalQty, ref TotalZeroOrderQty);
				else
				{
                    decBaseLineAmount = decBaseExtendedAmt + BaseAdjustment-decBaseTradeCrAmount-decBaseSpaceCrAmount;
                    decActualLineAmount = decActualExtendedAmt + ActualAdjustment-decActualTradeCrAmount-decActualSpaceCrAmount;
				}

				// The adjustment argument is the adjustment minus trade and space credits, so for
				// schedules extended amount plus it gives the line's net amount. The result always
				// has at least one row, and schedule_by_wieght can be null in rows from the
				// weight, price and flat-rate lookups, which is why it is null-checked before
				// BuildPerOrderRs.
				otblResult = GetShippingChargesPerOrderLine(strShipVia, strShipToCountry,
					decBaseLineAmount, decActualLineAmount, BaseAdjustment-decBaseTradeCrAmount-decBaseSpaceCrAmount, ActualAdjustment-decActualTradeCrAmount-decActualSpaceCrAmount, orderQty, strShipCalCode,
					strSubsystem,
					orderDate,
					decXRate, strCurrencyCode,
					TotalWeight,
					decPackageUnitWeight,decBaseExtendedAmt,decActualExtendedAmt);



				//save result into amount per shipping
				BuildPerOrderRs(ref oAmountperShipping, strShipVia,
					Convert.ToDecimal(otblResult.Rows[0]["base_shipping_charge_perorder"]),
					Convert.ToDecimal(otblResult.Rows[0]["actual_shipping_charge_perorder"]),
					strShipCalCode,strCustomer,
					otblResult.Rows[0]["schedule_by_wieght"] != DBNull.Value && Convert.ToBoolean(otblResult.Rows[0]["schedule_by_wieght"]));


				// Only INV lines get per-line and per-order amounts here. Other subsystems can
				// only take a surcharge from an override, since GetShippingChargesPerOrderLine
				// returns zeros for them.
				if (strSubsystem == "INV")
				{
					if (strShipCalCode == "OVERRIDE")
					{
						// The override replaces the computed charge: base per line is the
						// override, and actual is the override times the line's XRate, rounded for
						// the line's currency. Example: an override of 12.00 at an XRate of 1.1
						// gives 13.20.
						dtShippingLines.Rows[intLine]["base_ship_amt_perline"] = dtShippingLines.Rows[intLine]["override_amount"];
						dtShippingLines.Rows[intLine]["actual_ship_amt_perline"] = TIMSS.Common.Currency.Round(Convert.ToDecimal(dtShippingLines.Rows[intLine]["override_amount"]) * Convert.ToDecimal(dtShippingLines.Rows[intLine]["XRate"]), Convert.ToString(dtShippingLines.Rows[intLine]["Currency_Code"]));
					}
					else
					{


						// Missing values in the result row count as zero.
						dtShippingLines.Rows[intLine]["base_ship_amt_perline"] = otblResult.Rows[0]["base_shipping_charge_perline"] == DBNull.Value?0:otblResult.Rows[0]["base_shipping_charge_perline"];
						dtShippingLines.Rows[intLine]["actual_ship_amt_perline"] = otblResult.Rows[0]["actual_shipping_charge_perline"] == DBNull.Value ? 0 : otblResult.Rows[0]["actual_shipping_charge_perline"];

						//if it is new line, assign shipping charge to ship per line and ship per order.
						if (string.IsNullOrEmpty(Convert.ToString(dtShippingLines.Rows[intLine]["INVOICE_NO"])))
						{
							// Only lines not yet invoiced take the per-order charge here; the
							// later passes may reduce it or split it across the group.
							dtShippingLines.Rows[intLine]["base_ship_amt_perorder"] = otblResult.Rows[0]["base_shipping_charge_perorder"] == DBNull.Value ? 0 : otblResult.Rows[0]["base_shipping_charge_perorder"];
							dtShippingLines.Rows[intLine]["actual_ship_amt_perorder"] = otblResult.Rows[0]["actual_shipping_charge_perorder"] == DBNull.Value ? 0 : otblResult.Rows[0]["actual_shipping_charge_perorder"];
						}
						else
						{
							//Current order line not attached to the per order shipping charge(based on invoice number) ,so we adjust the per order shipping charges.
							dtShippingLines.Rows[intShippingcharges]["base_ship_amount"] = Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["base_ship_amount"]) -
								Convert.ToDecimal(dtShippingLines.Rows[intLine]["base_ship_amt_perline"]);
							// Invoiced lines instead lower the stored ship amounts on the row at
							// intShippingcharges, which is still 0 during this loop, by this
							// line's per-line charge.
							dtShippingLines.Rows[intShippingcharges]["actual_ship_amount"] = Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["actual_ship_amount"]) -
								Convert.ToDecimal(dtShippingLines.Rows[intLine]["actual_ship_amt_perline"]);
						}

					}
				}
				else
				{
					//**Choose surcharge amount if concert..
					if (strShipCalCode == "OVERRIDE")
					{
						// Non-INV lines with an override carry it as a per-unit surcharge; the
						// final pass multiplies it by the order quantity.
						dtShippingLines.Rows[intLine]["surcharge_amount"] = dtShippingLines.Rows[intLine]["override_amount"];
					}
				}
			}

			// intShippingcharges has not moved from 0 since its declaration, so this test reads
			// the waive flag of the first row in the working table.
			if (TIMSS.Common.Utilities.StringsEqual(Convert.ToString(dtShippingLines.Rows[intShippingcharges]["waive_shipping_flag"]), "N"))
			{
				//calculate per order shipping charge: it should be calculated only for invoice flow, not include on each item invoice.
				decimal decPerOrd = 0;
				decimal decTempBase = 0;

				intShippingcharges = 0;
				for ( ; intShippingcharges <= dtShippingLines.Rows.Count - 1; intShippingcharges++)
				{
					// decPerOrd sums the ship amounts already held by schedule or price lines that
					// are paid or invoiced. The payments test runs only when payments are not
					// ignored, because otherwise the column may not exist.
					if ((TIMSS.Common.Utilities.StringInArr(Convert.ToString(dtShippingLines.Rows[intShippingcharges]["shipping_calculation_code"]), "BY_SCHEDULE", "BY_PRICE"))
						&& ((!_boolIgnorePayments && TIMSS.Common.Utilities.StringsEqual(Convert.ToString(dtShippingLines.Rows[intShippingcharges]["Payments_Flag"]), "Y"))
							|| !string.IsNullOrEmpty(Convert.ToString(dtShippingLines.Rows[intShippingcharges]["INVOICE_NO"]))))
					{
						decPerOrd = decPerOrd + Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["base_ship_amount"]);
					}
				}

				if (decPerOrd > 0)
				{
					intShippingcharges = 0;
					for ( ; intShippingcharges <= dtShippingLines.Rows.Count - 1; intShippingcharges++)
					{
						if ((TIMSS.Common.Utilities.StringInArr(Convert.ToString(dtShippingLines.Rows[intShippingcharges]["shipping_calculation_code"]), "BY_SCHEDULE", "BY_PRICE"))
							&& string.IsNullOrEmpty(Convert.ToString(dtShippingLines.Rows[intShippingcharges]["INVOICE_NO"])))
						{
							// Each new schedule or price line has its per-order charge reduced by
							// what is already charged, never below zero. Example: 8.00 already
							// charged against a new per-order charge of 10.00 leaves 2.00, while
							// 12.00 already charged leaves 0.
							if (decPerOrd >= Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["base_ship_amt_perorder"]))
								decTempBase = 0;
							else
								decTempBase = Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["base_ship_amt_perorder"]) - decPerOrd;

							dtShippingLines.Rows[intShippingcharges]["base_ship_amt_perorder"] = decTempBase;
							// The actual amount is rebuilt from the reduced base using the line's
							// own XRate and rounded for its currency.
							dtShippingLines.Rows[intShippingcharges]["actual_ship_amt_perorder"] = TIMSS.Common.Currency.Round(decTempBase * Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["XRate"]), Convert.ToString(dtShippingLines.Rows[intShippingcharges]["Currency_Code"]));
						}
					}
				}
				dtShippingLines.AcceptChanges();

			}
			#region Calulate the Last Line Correction
			/*
			 Calculate base per line of the perlinerow composed of shippingvia, calcmethod, shipper, customerid
			 by decreasing base per order schefral and then adding it with BaseLastLneCorrection. Subtract that sum from 
			 the BasePerOrder and store The shipvia, shipcoe, invoiceno, shipmastercustid & shipsubcustid  combination and the line no.
			 and also the subtracted amount. do the same for actual perline and actualorder amounts.

			 After that calulate the last line corrections per for per line and peer order (both base and actual).

			 then find the invoice no, ship master and sub customer id of the last line (talked before in this function). find the line,
			 change the perline amount by adding it with the basePerlineLastline amount.do the same for per order part. Also for the
			 actual amouns as well..

			*/
			int jIntLineNo = 0;
			string sInvoiceNo = string.Empty;
			int SubmasterId = 0;
			string MasterId = string.Empty;
			string OldMasterId = string.Empty;

			// Percentages must be set before this split, because each share below is the group's
			// order amount times line_percentage.
			SetPercentageForLine(oAmountperShipping, ref dtShippingLines);

			// For each group, the first inner pass splits the group's per-order charge over its
			// uninvoiced lines and sums the rounded shares. The backward pass then adds the
			// rounding leftover to the last matching line. Example: 10.00 over three lines at
			// 33.333 percent gives 3.33 each, which sums to 9.99, so the last line ends at 3.34.
			for (jIntLineNo = 0; jIntLineNo <= oAmountperShipping.Rows.Count - 1; jIntLineNo++)
			{
				for (intShippingcharges = 0; intShippingcharges <= dtShippingLines.Rows.Count - 1; intShippingcharges++)
				{

					// Invoiced lines keep the per-order amounts they already have.
					if (string.IsNullOrEmpty(Convert.ToString(dtShippingLines.Rows[intShippingcharges]["INVOICE_NO"])) == false)
						continue;

					MasterId = Convert.ToString(dtShippingLines.Rows[intShippingcharges]["ship_master_customer_id"]) + 
						dtShippingLines.Rows[intShippingcharges]["ship_sub_customer_id"];

					strShipVia = TIMSS.Common.Functions.NVLString(dtShippingLines.Rows[intShippingcharges]["ship_via_code"]);
					strShipCalCode = TIMSS.Common.Functions.NVLString(dtShippingLines.Rows[intShippingcharges]["shipping_calculation_code"]);



					// These amounts are read before the group match so that the match can require
					// some positive charge on the line.
					decBasePerLineAmount = Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["base_Ship_Amt_PerLine"]);
					
					decActualPerLineAmount = Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["actual_Ship_Amt_PerLine"]);
					
					decBaseShippingAmount = Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["base_ship_amt_perorder"]);
					
					decActualShippingAmount = Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["actual_ship_amt_perorder"]);

					decBaseSurchargeAmount = Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["surcharge_amount"]);

					// A line belongs to the group when ship via, calculation code and run-together
					// customer key all match and the line holds a positive per-line, surcharge or
					// per-order amount.
					if ((Convert.ToString(oAmountperShipping.Rows[jIntLineNo]["ship_via_code"]) == strShipVia)
					    && (Convert.ToString(oAmountperShipping.Rows[jIntLineNo]["ship_calculation_code"]) == strShipCalCode)
					    && (Convert.ToString(oAmountperShipping.Rows[jIntLineNo]["ship_customer"]) == MasterId)
					    && ((decActualPerLineAmount > decimal.Zero || decBasePerLineAmount > decimal.Zero || decBaseSurchargeAmount > 0m) ||
					        (decBaseShippingAmount > decimal.Zero) || (decActualShippingAmount > decimal.Zero)) )
					{
						// For schedule and price codes, the group's order amount is replaced by
						// this line's per-order amount, which may already have been reduced by
						// earlier charges; the last matching line read sets it.
						if (TIMSS.Common.Utilities.StringInArr(strShipCalCode, "BY_SCHEDULE", "BY_PRICE"))
						{
							oAmountperShipping.Rows[jIntLineNo]["base_order_amount"] = decBaseShippingAmount;
							oAmountperShipping.Rows[jIntLineNo]["actual_order_amount"] = decActualShippingAmount;
						}

						// Only unwaived, uninvoiced and unpaid lines are split. When payments are
						// ignored, the short-circuit keeps payments_flag from being read at all.
						if (TIMSS.Common.Utilities.StringsEqual(Convert.ToString(dtShippingLines.Rows[intShippingcharges]["waive_shipping_flag"]), "N")
							&& (_boolIgnorePayments || TIMSS.Common.Utilities.StringsEqual(Convert.ToString(dtShippingLines.Rows[intShippingcharges]["payments_flag"]), "N"))
							&& string.IsNullOrEmpty(Convert.ToString(dtShippingLines.Rows[intShippingcharges]["invoice_no"])))
						{
							if (decBaseShippingAmount > 0)
							{
								// The share is order amount times line_percentage divided by 100,
								// rounded to 2 places. base_last_line_correction keeps the running
								// sum of shares for the leftover step.
								dtShippingLines.Rows[intShippingcharges]["base_ship_amt_perorder"] = Math.Round(Convert.ToDecimal(oAmountperShipping.Rows[jIntLineNo]["base_order_amount"]) *
									Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["line_percentage"]) / 100, 2);
								oAmountperShipping.Rows[jIntLineNo]["base_last_line_correction"] = Convert.ToDecimal(oAmountperShipping.Rows[jIntLineNo]["base_last_line_correction"]) +
									Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["base_ship_amt_perorder"]);
							}

							if (decActualShippingAmount > 0)
							{
								// Actual shares use Math.Round to 2 places as well, not currency
								// rounding.
								dtShippingLines.Rows[intShippingcharges]["Actual_ship_amt_perorder"] = Math.Round(Convert.ToDecimal(oAmountperShipping.Rows[jIntLineNo]["actual_order_amount"]) *
									Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["line_percentage"]) / 100, 2);
								oAmountperShipping.Rows[jIntLineNo]["Actual_last_line_correction"] = Convert.ToDecimal(oAmountperShipping.Rows[jIntLineNo]["actual_last_line_correction"]) +
									Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["actual_ship_amt_perorder"]);
							}

							sInvoiceNo = Convert.ToString(dtShippingLines.Rows[intShippingcharges]["order_no"]);
							SubmasterId = Convert.ToInt16(dtShippingLines.Rows[intShippingcharges]["order_line_no"]);
						}
					}
				}

				// Walks from the bottom so that the leftover lands on the last matching row.
				for (intShippingcharges = dtShippingLines.Rows.Count - 1; intShippingcharges >= 0; 
				     intShippingcharges += -1)
				{
					OldMasterId = Convert.ToString(dtShippingLines.Rows[intShippingcharges]["ship_master_customer_id"]) + 
						dtShippingLines.Rows[intShippingcharges]["ship_sub_customer_id"];

					strShipVia = TIMSS.Common.Functions.NVLString(dtShippingLines.Rows[intShippingcharges]["ship_via_code"]);
					strShipCalCode = TIMSS.Common.Functions.NVLString(dtShippingLines.Rows[intShippingcharges]["shipping_calculation_code"]);

					// Only a row that already holds a positive per-order amount can take the
					// leftover, and only the first one found from the bottom does, because of the
					// break.
					if (Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["base_ship_amt_perorder"]) > decimal.Zero &&
						(Convert.ToString(oAmountperShipping.Rows[jIntLineNo]["ship_via_code"]) == strShipVia)
					    && (Convert.ToString(oAmountperShipping.Rows[jIntLineNo]["ship_calculation_code"]) == strShipCalCode)
					    && (Convert.ToString(oAmountperShipping.Rows[jIntLineNo]["ship_customer"]) == OldMasterId))
					{
						//adding the drudged part of base per line to the last line
						dtShippingLines.Rows[intShippingcharges]["base_ship_amt_perorder"] = Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["base_ship_amt_perorder"]) +
							(Convert.ToDecimal(oAmountperShipping.Rows[jIntLineNo]["base_order_amount"]) - Convert.ToDecimal(oAmountperShipping.Rows[jIntLineNo]["base_last_line_correction"]));
						dtShippingLines.Rows[intShippingcharges]["actual_ship_amt_perorder"] = Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["actual_ship_amt_perorder"]) +
							(Convert.ToDecimal(oAmountperShipping.Rows[jIntLineNo]["actual_order_amount"]) - Convert.ToDecimal(oAmountperShipping.Rows[jIntLineNo]["actual_last_line_correction"]));
						break;
					}
				}
			}
			#endregion
			//populate OrderMaster object
			intShippingcharges = 0;
			for ( ; intShippingcharges <= dtShippingLines.Rows.Count - 1; intShippingcharges++)
			{
				//** only new valid lines, or lines whose components were removed, are recalculated
				if (!((string.IsNullOrEmpty(Convert.ToString(dtShippingLines.Rows[intShippingcharges]["INVOICE_NO"])) && Convert.ToBoolean(dtShippingLines.Rows[intShippingcharges]["is_line_valid"]))
					|| IsComponentRemoved(Convert.ToInt32(dtShippingLines.Rows[intShippingcharges]["Order_line_no"]))))
					continue;

				// Component lines get zero here because GetAllComponentsShipTotal adds their
				// amounts to the parent line. Example: a parent with 5.00 of its own and one
				// component with 2.00 is recorded as 7.00 on the parent and 0 on the component.
				if (Convert.ToString(dtShippingLines.Rows[intShippingcharges]["line_type_code"]) == "IC")
				{
					decBaseShippingAmount = 0;
					decActualShippingAmount = 0;
				}
				else
				{
					decimal decBaseShippingAmountAllCom = decimal.Zero;
					decimal decActualShippingAmountAllCom = decimal.Zero;
					decBaseShippingAmount = Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["base_ship_amt_perline"]);
					// decBaseSpaceCrAmount and decActualTradeCrAmount are reused here to hold the
					// line's base and actual per-order amounts.
					decBaseSpaceCrAmount = Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["base_ship_amt_perorder"]);
					decActualShippingAmount = Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["actual_ship_amt_perline"]);
					decActualTradeCrAmount = Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["actual_ship_amt_perorder"]);
					// Surcharge is per unit, so it is multiplied by the order quantity. Example:
					// 1.50 times 4 gives a base surcharge of 6.00, and the actual surcharge is
					// that times XRate.
					decBaseSurchargeAmount = Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["surcharge_amount"]) * Convert.ToInt16(dtShippingLines.Rows[intShippingcharges]["order_qty"]);
					decActualSurchargeAmount = decBaseSurchargeAmount * Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["XRate"]);
					GetAllComponentsShipTotal(dtShippingLines, Convert.ToInt16(dtShippingLines.Rows[intShippingcharges]["order_line_no"]),
										  ref decBaseShippingAmountAllCom, ref decActualShippingAmountAllCom);
					// The line total is per-order plus per-line plus surcharge plus all component
					// totals. Only the actual total is rounded here; the base is rounded below
					// with the base currency.
					decBaseShippingAmount = decBaseSpaceCrAmount + decBaseShippingAmount + decBaseSurchargeAmount + decBaseShippingAmountAllCom;
					decActualShippingAmount = decActualTradeCrAmount + decActualShippingAmount + (decBaseSurchargeAmount * Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["XRate"])) + decActualShippingAmountAllCom;
					decActualShippingAmount = TIMSS.Common.Currency.Round(decActualShippingAmount, Convert.ToString(dtShippingLines.Rows[intShippingcharges]["Currency_Code"]));
				}

				// Manual lines keep the amounts already stored on the detail. In practice these
				// are POS lines: CreateShippingCharges drops details that are manual on the detail
				// itself, but it flags qualifying POS lines as manual.
				if (Convert.ToString(dtShippingLines.Rows[intShippingcharges]["manual_ship_flag"]) == "Y")
				{
					decBaseShippingAmount = Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["base_ship_amount"]);
					decActualShippingAmount = Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["actual_ship_amount"]);
				}

				if (!_boolIgnorePayments)
				{
					// A line keeps its original ship amounts when it is paid, has fulfill status
					// S, has P both now and originally, has X, or has line status R or C. The &&
					// binds tighter than the surrounding ||, so only P needs the old status to
					// match.
					if ((Convert.ToString(dtShippingLines.Rows[intShippingcharges]["payments_flag"]) == "Y")
						|| (Convert.ToString(dtShippingLines.Rows[intShippingcharges]["fulfill_status_code"]) == "S")
						|| ((Convert.ToString(dtShippingLines.Rows[intShippingcharges]["fulfill_status_code"]) == "P") && Convert.ToString(dtShippingLines.Rows[intShippingcharges]["old_fulfill_status_code"]) == "P"
						|| (Convert.ToString(dtShippingLines.Rows[intShippingcharges]["fulfill_status_code"]) == "X")
						|| (Convert.ToString(dtShippingLines.Rows[intShippingcharges]["line_status_code"]) == "R"))
						|| Convert.ToString(dtShippingLines.Rows[intShippingcharges]["line_status_code"]) == "C")
					{

						decBaseShippingAmount = Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["original_base_ship_amount"]);
						decActualShippingAmount = Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["original_actual_ship_amount"]);
					}
				}
				else
				{

					// The same rule without the payment test, since payments_flag does not exist
					// when payments are ignored.
					if ((Convert.ToString(dtShippingLines.Rows[intShippingcharges]["fulfill_status_code"]) == "S")
						|| ((Convert.ToString(dtShippingLines.Rows[intShippingcharges]["fulfill_status_code"]) == "P") && Convert.ToString(dtShippingLines.Rows[intShippingcharges]["old_fulfill_status_code"]) == "P"
						|| (Convert.ToString(dtShippingLines.Rows[intShippingcharges]["fulfill_status_code"]) == "X")
						|| (Convert.ToString(dtShippingLines.Rows[intShippingcharges]["line_status_code"]) == "R"))
						|| Convert.ToString(dtShippingLines.Rows[intShippingcharges]["line_status_code"]) == "C")
					{

						decBaseShippingAmount = Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["original_base_ship_amount"]);
						decActualShippingAmount = Convert.ToDecimal(dtShippingLines.Rows[intShippingcharges]["original_actual_ship_amount"]);
					}
				}
				// Base is rounded with the order's base currency, and actual with the line's own
				// currency.
				decBaseShippingAmount = TIMSS.Common.Currency.Round(decBaseShippingAmount, _BaseCurrencyCode);
				decActualShippingAmount = TIMSS.Common.Currency.Round(decActualShippingAmount, Convert.ToString(dtShippingLines.Rows[intShippingcharges]["Currency_Code"]));
				// One ShippingCharge per recalculated line; component lines are added with zero
				// shipping amounts. Surcharges are passed separately even though they are also
				// included in the totals.
				List.Add(new ShippingCharge(
							Convert.ToString(dtShippingLines.Rows[intShippingcharges]["order_no"]),
							Convert.ToInt16(dtShippingLines.Rows[intShippingcharges]["order_line_no"]),
							decBaseShippingAmount,
							decActualShippingAmount,
							decBaseSurchargeAmount,
							decActualSurchargeAmount));
			}
		}

		/// <summary>
		/// Decides whether a line has lost a component, so that it is recalculated even when
		/// invoiced. Any top-level IC detail related to the line counts at once. Otherwise the
		/// expanded IC components are checked for a status that changed to C, and each component's
		/// own components are checked by recursion.
		/// </summary>
		private bool IsComponentRemoved(int intOrderLineNumber)
		{
			Milerel.API.Generated.OrderInfo.OrderDetail[] orderDetailsInLoop = null;
			Milerel.API.Generated.OrderInfo.OrderDetail orderObjectInLoop = null;
			DataTable dtComponentHistory = null;
			bool blnRemoved = false;
			ListDictionary InParams = new ListDictionary();
			// Only the top-level detail list is scanned here; a component line whose own number
			// equals the line number is not counted.
			if (_OrderMaster.Details.Any(x => ((Milerel.API.Generated.OrderInfo.OrderDetail)x).LineTypeCode == "IC" && ((Milerel.API.Generated.OrderInfo.OrderDetail)x).RelatedLineNumber == intOrderLineNumber && ((Milerel.API.Generated.OrderInfo.OrderDetail)x).OrderLineNumber != intOrderLineNumber))
			{
				blnRemoved = true;
			}
			else
			{
				// Expand() reaches nested details, so components below the top level are found as
				// well.
				orderDetailsInLoop = _OrderMaster.Details.Expand().FindAll(x => x.LineTypeCode == "IC" && x.RelatedLineNumber == intOrderLineNumber).ToArray();
				for (int i = 0; i <= orderDetailsInLoop.Length - 1; i++)
				{
					orderObjectInLoop = orderDetailsInLoop[i];
					// A component that is cancelled now but was not cancelled in its original
					// values was removed in this edit; one that was already cancelled does not
					// count.
					if (orderObjectInLoop.OrderLineNumber != intOrderLineNumber && TIMSS.Common.Utilities.StringsEqual(orderObjectInLoop.LineStatusCode, "C") && !TIMSS.Common.Utilities.StringsEqual(Convert.ToString(orderObjectInLoop.get_GetOriginalPropertyValue("LineStatusCode")), "C"))
					{
						blnRemoved = true;
						break;
					}
					// Recurses so that a removal deeper in the component tree marks every ancestor
					// line as changed.
					if (orderObjectInLoop.OrderLineNumber != intOrderLineNumber && IsComponentRemoved(orderObjectInLoop.OrderLineNumber))
					{
						blnRemoved = true;
						break;
					}
				}
			}
			return blnRemoved;
		}

		/// <summary>
		/// Adds up per-line, per-order and surcharge × quantity for every component whose
		/// related_line_no is this line, going down recursively. Actual amounts convert the
		/// surcharge with the component's XRate.
		/// </summary>
		private void GetAllComponentsShipTotal(DataTable ShippingAmtTable, int OrderLineNumber,
									   ref decimal BaseAmount, ref decimal ActualAmount)
		{
			// Get the component items
			DataRow[] dtCompDetail = ShippingAmtTable.Select("line_type_code = 'IC' AND order_line_no <> " + OrderLineNumber +
				" AND related_line_no = " + OrderLineNumber);
			foreach (DataRow component in dtCompDetail)
			{
				BaseAmount = BaseAmount + Convert.ToDecimal(component["base_ship_amt_perline"]) +
					Convert.ToDecimal(component["base_ship_amt_perorder"]) +
					(Convert.ToDecimal(component["surcharge_amount"]) * (Convert.ToInt16(component["order_qty"])));
				ActualAmount = ActualAmount + Convert.ToDecimal(component["actual_ship_amt_perline"]) +
					Convert.ToDecimal(component["actual_ship_amt_perorder"]) +
					(Convert.ToDecimal(component["surcharge_amount"]) * (Convert.ToInt16(component["order_qty"])) * Convert.ToDecimal(component["XRate"]));
				GetAllComponentsShipTotal(ShippingAmtTable, Convert.ToInt16(component["order_line_no"]),
										  ref BaseAmount, ref ActualAmount);
			}
		}

        #region GetTotalsForOrder

        /// <summary> Calling fuction makes an initial pass to calculate shipping posibilities based on product, donation, sub and inventory on order lines </summary>
        /// <param name="CheckUnInvoicedLineOnly">When true, only lines without an invoice number are totalled</param>
        /// <param name="otblMainShipping">dataTable with all the order lines</param>
        /// <param name="ShipCalcCode">Shipping Calculation Code (by weight, by price, by schedule, flate rate, etc)</param>
        /// <param name="ShipViaCode">Shipping Via Code (spedial Ecpress, Standard, Check Air, etc)</param>
        /// <param name="Customer">Customer Number</param>
        /// <param name="TotalWeight">Total Weight from this customer, ship code, shipvia for this order.</param>
        /// <param name="BaseTotalAmount">Total Amount in Base Currency from this customer, ship code, shipvia for this order.</param>
        /// <param name="ActualTotalAmount">Total Amount in Actual Currency from this customer, ship code, shipvia for this order.</param>
        ///<param name="TotalQty"> Total orderline quantities for the customer ship code shipvia for this order</param>
        ///<param name="TotalZeroOrderQty"> Total orderline quantities for the customer ship code shipvia for this order, who unit cost is ZERO</param>
        //This cached the totals according to shipvia and cshipcalculation and custome, to optimse it in clode table case
        
        public void GetTotalsForOrder(bool CheckUnInvoicedLineOnly,DataTable otblMainShipping, string ShipCalcCode, string ShipViaCode, string Customer, ref decimal TotalWeight, ref decimal BaseTotalAmount, ref decimal ActualTotalAmount,ref decimal TotalQty, ref decimal TotalZeroOrderQty)
        {
            string strKey = null;
            decimal decLineBaseTot = 0;
            decimal decLineActTot = 0;

            string strMasterCustomerNo = null;
            Int32 intSubCustomerNo =0;
            // Customer must be master and sub id joined by a pipe. A sub id that does not parse as
            // a number becomes 0 in the filter below.
            string[] vntSplitArray = Customer.Split('|');
            strMasterCustomerNo = vntSplitArray[0];
            Int32.TryParse(vntSplitArray[1], out intSubCustomerNo);


            TotalWeight = 0;
            BaseTotalAmount = 0;
            ActualTotalAmount = 0;
            TotalQty = 0;
            TotalZeroOrderQty = 0;
            // Cache key. The calculation code is part of it, so schedule and price totals for the
            // same ship via and customer do not mix.
            strKey = ShipViaCode + "-" + ShipCalcCode + "-" + Customer;

            Hashtable htTotals = null;
            // The flag selects the cache as well as the filter, so the all-lines totals and the
            // uninvoiced-only totals are never confused.
            if(CheckUnInvoicedLineOnly == false)
                htTotals = _Totals;
            else
                htTotals = _TotalsUninvoced;

            // All five entries are added together, so if the weight entry is present the rest are
            // too, and a cached result skips the scan entirely.
            if (htTotals.ContainsKey(strKey + "-WEIGHT"))
            {
                TotalWeight = Convert.ToDecimal(htTotals[strKey + "-WEIGHT"]);
                BaseTotalAmount = Convert.ToDecimal(htTotals[strKey + "-BASEAMOUNT"]);
                ActualTotalAmount = Convert.ToDecimal(htTotals[strKey + "-ACTUALAMOUNT"]);
                TotalQty =Convert.ToInt16(htTotals[strKey + "-TotalQuantity"]);
               TotalZeroOrderQty = Convert.ToInt16(htTotals[strKey + "-TotalZeroOrderQty"]);
                return;
            }
            // Only unwaived, non-manual lines with the same ship via, calculation code, master
            // customer and sub customer are counted.
            DataRow[] arrRows = otblMainShipping.Select(string.Format("ship_via_code = '{0}' and shipping_calculation_code = '{1}' and ship_master_customer_id='{2}' and ship_sub_customer_id={3} and waive_shipping_flag='N' AND manual_ship_flag = 'N'", ShipViaCode, ShipCalcCode, strMasterCustomerNo, intSubCustomerNo.ToString()));

            foreach (DataRow row in arrRows)
            {
                // With CheckUnInvoicedLineOnly set, invoiced lines are left out; otherwise every
                // selected line counts.
                if ((CheckUnInvoicedLineOnly == true && string.IsNullOrEmpty(Convert.ToString(row["invoice_no"]))) || CheckUnInvoicedLineOnly == false)
                {
                    // Weight is kept as a decimal before multiplying, so fractions of a unit weight
                    // count. Example: 2.7 × 3 counts as 8.1.
                    TotalWeight = TotalWeight + (Convert.ToDecimal(row["Weight"]) * Convert.ToDecimal(row["order_qty"]));
                    decLineBaseTot = Convert.ToDecimal(row["base_extended_amount"]) + Convert.ToDecimal(row["base_adjustment"]) - Convert.ToDecimal(row["base_trade_for_service_amount"]) - Convert.ToDecimal(row["base_space_credit_amount"]);
                    BaseTotalAmount = BaseTotalAmount + decLineBaseTot;
                    decLineActTot = Convert.ToDecimal(row["actual_extended_amount"]) + Convert.ToDecimal(row["actual_adjustment"]) - Convert.ToDecimal(row["actual_trade_for_service_amount"]) - Convert.ToDecimal(row["actual_space_credit_amount"]);
                    ActualTotalAmount = ActualTotalAmount + decLineActTot;
                    TotalQty = TotalQty + Convert.ToInt16(row["order_qty"]);
                    // Lines whose net base amount is exactly zero also add their quantity to
                    // TotalZeroOrderQty, which SetPercentageForLine uses to give zero-price lines
                    // their share.
                    if (decLineBaseTot == 0)
                        TotalZeroOrderQty = TotalZeroOrderQty + Convert.ToInt16(row["order_qty"]);
                }
            }
            // Hashtable.Add would throw on an existing key; that cannot happen here because the
            // method returns early when the key is present.
            htTotals.Add(strKey + "-WEIGHT", TotalWeight);
            htTotals.Add(strKey + "-BASEAMOUNT", BaseTotalAmount);
            htTotals.Add(strKey + "-ACTUALAMOUNT", ActualTotalAmount);
            htTotals.Add(strKey + "-TotalQuantity", TotalQty);
            htTotals.Add(strKey + "-TotalZeroOrderQty", TotalZeroOrderQty);
        }

        #endregion

		/// <summary>
		/// Sets line_percentage in place on each working row that belongs to a group and carries
		/// some charge. The split is by weight, by equal flat-rate share, or by price with an
		/// allowance for zero-price lines. Values are percentages, so 25 means a quarter of the
		/// group's per-order charge.
		/// </summary>
		private void SetPercentageForLine(DataTable otblOrderAmt, ref DataTable otblMainShipping)
		{
			int intLine = 0;
			int oIntLineno = 0;
			int intFlatRateLines = 0;
			string sMasterSubCustomerId = null;

			decimal decBaseTotWeight = 0;
			decimal decBaseTotAmt = 0;
			decimal decActualTotAmt = 0;
			decimal decLineTot = 0;
			decimal decZeroLineTot = 0;

			string strShipViaSQl = null;
			string strShipCalcSQL = null;

			strShipViaSQl = "";
			strShipCalcSQL = "";
			for (intLine = 0; intLine <= otblOrderAmt.Rows.Count - 1; intLine++)
			{
				for (oIntLineno = 0; oIntLineno <= otblMainShipping.Rows.Count - 1; oIntLineno++)
				{

					DataRow dr = otblMainShipping.Rows[oIntLineno];


					sMasterSubCustomerId = Convert.ToString(dr["ship_master_customer_id"]) + dr["ship_sub_customer_id"];
					// Despite their names, strShipViaSQl holds the ship-to country and
					// strShipCalcSQL holds the ship via code, and both are passed to the cached
					// lookups in those roles.
					strShipViaSQl = TIMSS.Common.Functions.NVLString(dr["ShipTo_country_code"]);
					strShipCalcSQL = TIMSS.Common.Functions.NVLString(dr["ship_via_code"]);
					List<CachedOrderShippingSchedule> oShippingSchedule = CachedOrderShippingSchedule.GetCachedData(BusinessContext, strShipCalcSQL, strShipViaSQl, BusinessContext.OrgId, BusinessContext.OrgUnitId);
					if ((Convert.ToString(otblOrderAmt.Rows[intLine]["ship_via_code"]) == TIMSS.Common.Functions.NVLString(dr["ship_via_code"])
						& Convert.ToString(otblOrderAmt.Rows[intLine]["ship_calculation_code"]) == TIMSS.Common.Functions.NVLString(dr["shipping_calculation_code"])
						& Convert.ToString(otblOrderAmt.Rows[intLine]["ship_customer"]) == sMasterSubCustomerId)
						& (Convert.ToDecimal(dr["base_Ship_Amt_PerLine"]) > decimal.Zero || Convert.ToDecimal(dr["surcharge_amount"]) > decimal.Zero
						|| Convert.ToDecimal(dr["base_ship_amt_perorder"]) > decimal.Zero))
					{
						// Reset to 0 first, so that matching rows that are waived or paid end with
						// no share rather than the default of 100 from CreateShippingCharges.
						dr["line_percentage"] = 0;

						if (TIMSS.Common.Utilities.StringsEqual(Convert.ToString(dr["waive_shipping_flag"]), "N"))
						{
							// Uses the uninvoiced-only totals, so invoiced lines do not dilute the
							// shares of new lines.
							if (_boolIgnorePayments || Convert.ToString(dr["payments_flag"]) == "N")
							{
								//Totals per ship code, ship via and customer are taken from the cached totals
                                GetTotalsForOrder(true,otblMainShipping, Convert.ToString(dr["shipping_calculation_code"]), Convert.ToString(dr["ship_via_code"]),
                                    string.Format("{0}|{1}",dr["ship_master_customer_id"],dr["ship_sub_customer_id"]), 
                                    ref decBaseTotWeight,ref decBaseTotAmt, 
                                    ref decActualTotAmt,ref decLineTot,ref decZeroLineTot
                                );


								// Weight codes, and schedules picked by weight, split by line
								// weight times quantity over the group's total weight. Example:
								// unit weight 2 times quantity 3 against a total of 12 gives 50.
								if ((Convert.ToString(otblOrderAmt.Rows[intLine]["ship_calculation_code"]) == "BY_WEIGHT") ||
									Convert.ToBoolean(otblOrderAmt.Rows[intLine]["schedule_by_wieght"]))
								{
									// A zero total weight is treated as 1 so the division cannot
									// fail; each share then equals the raw weight times quantity
									// times 100.
									if (decBaseTotWeight == 0)
										decBaseTotWeight = 1;

									dr["line_percentage"] = ((Convert.ToDecimal(dr["Weight"]) * Convert.ToDecimal(dr["order_qty"])) / decBaseTotWeight) * 100;
								}
								else if (Convert.ToString(otblOrderAmt.Rows[intLine]["ship_calculation_code"]) == "FLAT_RATE")
								{
									// Equal shares among unwaived, non-manual flat-rate lines with
									// the same ship via, counted across all customers and
									// including invoiced lines. With 4 such lines, each line gets
									// 25.
									intFlatRateLines = otblMainShipping.Select("Ship_via_code = '" + otblOrderAmt.Rows[intLine]["ship_via_code"] + "' " + "AND shipping_calculation_code = 'FLAT_RATE' AND waive_shipping_flag = 'N' AND manual_ship_flag = 'N' ").Count();
									dr["line_percentage"] = (1d / intFlatRateLines) * 100d;
								}
								else
								{
									// A zero total amount is treated as 1 so the divisions below
									// cannot fail.
									if (decBaseTotAmt == 0)
										decBaseTotAmt = 1;

									// Looks up the shipping master for the ship-to country and
									// ship via, then falls back to the ALL country when nothing is
									// cached for that country.
									var appShip = CachedOrderShippingMaster.GetCachedData(BusinessContext, strShipViaSQl,
																					 BusinessContext.OrgId,
																					 BusinessContext.OrgUnitId,
																					 strShipCalcSQL);

									if (appShip == null)
									{
										appShip = CachedOrderShippingMaster.GetCachedData(BusinessContext, "ALL",
																						  BusinessContext.OrgId,
																						  BusinessContext.OrgUnitId,
																						  strShipCalcSQL);
									}

									// When the master's zero-line code is BY_PRICE, shares are the
									// line's base extended amount over the group's net total, with
									// no allowance for zero-price lines.
									if (TIMSS.Common.Utilities.StringsEqual(appShip.FixedShipFeeZeroLineCode, "BY_PRICE"))
									{
										dr["line_percentage"] = (Convert.ToDecimal(dr["base_extended_amount"]) / decBaseTotAmt) * 100;
									}
									else
									{
										// A line whose net amount is zero gets a share by
										// quantity. Example: quantity 2 out of a group total of 10
										// gives 20.
										if ((Convert.ToDecimal(dr["base_extended_amount"]) + 
											Convert.ToDecimal(dr["base_adjustment"])) - 
											Convert.ToDecimal(dr["base_trade_for_service_amount"]) -
											Convert.ToDecimal(dr["base_space_credit_amount"]) == decimal.Zero)
											dr["line_percentage"] = ((Convert.ToInt16(dr["order_qty"]) * 100) / decLineTot);
										else
										{
											// Priced lines share what zero-price lines leave.
											// Example: zero-price quantity 2 out of 10 leaves 80,
											// so a line with extended 60 out of a net total of 120
											// gets 40.
											decimal decTempTotal = 100 - ((decZeroLineTot * 100) / decLineTot);
											dr["line_percentage"] = (Convert.ToDecimal(dr["base_extended_amount"]) / decBaseTotAmt) * decTempTotal;
										}
									}

								}
							}
						}

					}
				}
			}
		}

		/// <summary>
		/// Records a group's per-order amounts. A row with the same ship via, calculation code and
		/// customer is overwritten with the latest line's amounts; otherwise a new row starts with
		/// frequency 1, per-line copies of the amounts and zero corrections. schedule_by_wieght is
		/// set only on insert, so the first line of a group decides it.
		/// </summary>
		private void BuildPerOrderRs(ref DataTable ptblAmtPerShipVia, string pstrShipViaCode, decimal pdblBaseOrderAmt,
									decimal pdblActualOrderAmt, string pstrShipCalcCode, string pstrCustomer,
                bool pstrScheduleByWieght)
		{
			DataRow oNewRow = null;
			bool blnRec = false;
			int intLine = 0;

			intLine = 0;
			for (; intLine <= ptblAmtPerShipVia.Rows.Count - 1; intLine++)
			{
				if (!blnRec)
				{
					// Only the first matching row is updated, because blnRec stops further
					// matches.
					if (Convert.ToString(ptblAmtPerShipVia.Rows[intLine]["ship_via_code"]) == pstrShipViaCode
						& Convert.ToString(ptblAmtPerShipVia.Rows[intLine]["ship_calculation_code"]) == pstrShipCalcCode
						& Convert.ToString(ptblAmtPerShipVia.Rows[intLine]["ship_customer"]) == pstrCustomer)
					{
						ptblAmtPerShipVia.Rows[intLine]["base_order_amount"] = pdblBaseOrderAmt;
						ptblAmtPerShipVia.Rows[intLine]["actual_order_amount"] = pdblActualOrderAmt;
						blnRec = true;
					}
				}
			}

			// No match means a new group, and its correction sums start at zero for the last-line
			// step.
			if (!blnRec)
			{
				oNewRow = ptblAmtPerShipVia.NewRow();
				oNewRow["ship_via_code"] = pstrShipViaCode;
				oNewRow["ship_calculation_code"] = pstrShipCalcCode;
				oNewRow["ship_customer"] = pstrCustomer;
				oNewRow["base_order_amount"] = pdblBaseOrderAmt;
				oNewRow["actual_order_amount"] = pdblActualOrderAmt;
				oNewRow["frequency"] = 1;
				oNewRow["base_amount_perline"] = pdblBaseOrderAmt;
				oNewRow["actual_amount_perline"] = pdblActualOrderAmt;
				oNewRow["base_last_line_correction"] = 0;
				oNewRow["actual_last_line_correction"] = 0;
				oNewRow["schedule_by_wieght"] = pstrScheduleByWieght;
				ptblAmtPerShipVia.Rows.Add(oNewRow);
			}


		}

		/// <summary>
		/// Builds a one-row result with base and actual per-line and per-order charges for one line
		/// by dispatching on the calculation code. Non-INV lines, codes with no case (OVERRIDE
		/// among them) and lookups that find no rate in date all yield a row of zeros.
		/// </summary>
		private DataTable GetShippingChargesPerOrderLine(
			string pstrShipViaCode,
			string pstrShipToCountry,
			decimal pnBaseExtendedAmt,
			decimal pnActualExtendedAmt,
			decimal pnBaseAdjustment,
			decimal pnActualAdjustment,
			int pintQty,
			string pstrCalcMethodCode,
			string pstrSubsystem,
			DateTime pdtOrderDate,
			decimal pnXRate,
			string pnCurrencyCode,
			decimal pnTotalWeight,
			decimal pnUnitWeight,decimal BaseExtendedAmount
			,decimal ActualExtendedAmount)
		{

			var oReturn = new DataTable();
			DataRow dr = null;
			decimal pnBasePrice = 0;
			decimal pnActualPrice = 0;

			// For schedule lines this is the group total from GetTotalsForOrder; for other codes
			// it is the line's own net amount.
			pnBasePrice = pnBaseExtendedAmt;
			pnActualPrice = pnActualExtendedAmt;
			var columns = oReturn.Columns;
			columns.Add("base_shipping_charge_perline", typeof(decimal));
			columns.Add("base_shipping_charge_perorder", typeof(decimal));
			columns.Add("actual_shipping_charge_perline", typeof(decimal));
			columns.Add("actual_shipping_charge_perorder", typeof(decimal));
			columns.Add("schedule_by_wieght", typeof(bool));

			// Non-INV lines return zeros at once, without any rate lookup.
			if (pstrSubsystem != "INV")
			{
				dr = oReturn.NewRow();
				dr["base_shipping_charge_perline"] = 0;
				dr["base_shipping_charge_perorder"] = 0;
				dr["actual_shipping_charge_perline"] = 0;
				dr["actual_shipping_charge_perorder"] = 0;
				dr["schedule_by_wieght"] = false;

				oReturn.Rows.Add(dr);
				return oReturn;
			}
			switch (pstrCalcMethodCode)
			{
				case "BY_WEIGHT":
					CalculateShipChargesByWeight(ref oReturn, pstrShipViaCode,
						pstrShipToCountry, pnUnitWeight, pintQty, pstrCalcMethodCode, pdtOrderDate, pnXRate,
						pnCurrencyCode);
					break;

				case "BY_PRICE":
					CalculateShipChargesByPrice(ref oReturn, pstrShipViaCode,
						pstrShipToCountry, pnBasePrice, pnActualPrice, pintQty, pstrCalcMethodCode, pdtOrderDate, pnXRate,
						pnCurrencyCode);
					break;

				case "FLAT_RATE":
					CalculateShipChargesByFlatRate(ref oReturn, pstrShipViaCode,
						pstrShipToCountry, pnBasePrice, pnActualPrice, pintQty, pstrCalcMethodCode, pdtOrderDate, pnXRate,
						pnCurrencyCode);
					break;

				case "BY_SCHEDULE":
					// Schedules get the group total for tier selection and the line's own net
					// amount for percentage charges.
					CalculateShipChargesBySchedule(ref oReturn, pstrShipViaCode,
						pstrShipToCountry, pnBasePrice, pnActualPrice, pintQty, pstrCalcMethodCode, pdtOrderDate, pnXRate,
						pnCurrencyCode, pnTotalWeight,BaseExtendedAmount+pnBaseAdjustment,ActualExtendedAmount+pnActualAdjustment);
					break;
			}


			// The fallback row keeps callers from having to handle an empty result.
			if (oReturn.Rows.Count == 0)
			{
				dr = oReturn.NewRow();
					dr["base_shipping_charge_perline"] = 0;
					dr["base_shipping_charge_perorder"] = 0;
					dr["actual_shipping_charge_perline"] = 0;
					dr["actual_shipping_charge_perorder"] = 0;
				dr["schedule_by_wieght"] = false;

				oReturn.Rows.Add(dr);
				return oReturn;
			}
			return oReturn;
		}
		//by weight
		private void CalculateShipChargesByWeight(ref DataTable ptblReturn, string pstrShipVia, string pstrCountry,
									    decimal pnUnitWeight, int pintQty, string pstrShipCalcCode, DateTime pdtOrderDate,
									   decimal pnXRate, string pstrCurrencyCode)
		{
			// The per-order charge is the rate's fixed amount, and per line is quantity times unit
			// weight times AmountOrPercent. Example: 3 times 2.0 times 1.50 gives 9.00 base, and
			// at an XRate of 1.2 the actual is 10.80.
			var blnGetData = false;
			int intLine = 0;

			var oRateColl = CachedOrderShippingSimpleDetail.GetCachedData
			   (BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId,
				pstrShipCalcCode, pstrShipVia, pstrCountry);
			intLine = 0;
			for (; intLine <= oRateColl.Count - 1; intLine++)
			{
				// The first rate whose date range holds the order date wins, so the order of the
				// cached list matters.
				if (CheckOrderDateIsInValidRange(oRateColl[intLine].EffectiveBeginDate, oRateColl[intLine].EffectiveEndDate,
														pdtOrderDate))
				{
					blnGetData = true;
					break;
				}
			}


			if (!blnGetData)
			{
				// A country with no rate in date is retried once with '[ALL]'. The recursive call
				// adds its own row to the same table, and this call adds nothing because
				// blnGetData stays false.
				if (pstrCountry != "[ALL]")
					CalculateShipChargesByWeight(ref ptblReturn, pstrShipVia, "[ALL]",
						 pnUnitWeight, pintQty, pstrShipCalcCode, pdtOrderDate, pnXRate,
						 pstrCurrencyCode);
			}


			DataRow oNewRow = null;
			if (blnGetData)
			{
				DataTable oDT = ptblReturn;
				oNewRow = ptblReturn.NewRow();
				oNewRow["base_shipping_charge_perorder"] = oRateColl[intLine].BaseOrderShipAmount;
				// The base per-line amount is not rounded here; the final pass rounds line totals.
				oNewRow["base_shipping_charge_perline"] = pintQty * pnUnitWeight * (oRateColl[intLine].AmountOrPercent);
				oNewRow["actual_shipping_charge_perorder"] = TIMSS.Common.Currency.Round(pnXRate * oRateColl[intLine].BaseOrderShipAmount, pstrCurrencyCode);
				oNewRow["actual_shipping_charge_perline"] = TIMSS.Common.Currency.Round(pintQty * pnUnitWeight * (oRateColl[intLine].AmountOrPercent) * pnXRate, pstrCurrencyCode);
				ptblReturn.Rows.Add(oNewRow);
			}

		}

		//flat
		private void CalculateShipChargesByFlatRate(ref DataTable ptblReturn, string pstrShipVia, string pstrCountry,
									      decimal pnBasePrice,
									     decimal pnActualPrice, int pintQty, string pstrShipCalcCode,
									     DateTime pdtOrderDate, decimal pnXRate,string pnCurrencyCode)
		{
			// Flat rate charges only per order; per line stays zero. Rate choice and the '[ALL]'
			// fallback work as in the weight calculation.
			var blnGetData = false;
			int intLine = 0;
			
			var oRateColl = CachedOrderShippingSimpleDetail.GetCachedData
			   (BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId,
				pstrShipCalcCode, pstrShipVia, pstrCountry);
			intLine = 0;
			for (; intLine <= oRateColl.Count - 1; intLine++)
			{
				if (CheckOrderDateIsInValidRange(oRateColl[intLine].EffectiveBeginDate, oRateColl[intLine].EffectiveEndDate,
														pdtOrderDate))
				{
					blnGetData = true;
					break;
				}
			}

			if (!blnGetData)
			{
				if (pstrCountry != "[ALL]")
					CalculateShipChargesByFlatRate(ref ptblReturn, pstrShipVia, "[ALL]", pnBasePrice, pnActualPrice, pintQty,
												  pstrShipCalcCode, pdtOrderDate, pnXRate,pnCurrencyCode);
			}

			DataRow oNewRow = null;
			if (blnGetData)
			{
				DataTable oDT = ptblReturn;
				oNewRow = ptblReturn.NewRow();
				oNewRow["base_shipping_charge_perorder"] = oRateColl[intLine].BaseOrderShipAmount;
				// Zero per-line amounts mean flat-rate lines are charged only through the
				// per-order split in SetPercentageForLine.
				oNewRow["base_shipping_charge_perline"] = 0;
				oNewRow["actual_shipping_charge_perorder"] = TIMSS.Common.Currency.Round(oRateColl[intLine].BaseOrderShipAmount * pnXRate, pnCurrencyCode);
				oNewRow["actual_shipping_charge_perline"] = 0;
				ptblReturn.Rows.Add(oNewRow);
			}

		}

		//by price
		private void CalculateShipChargesByPrice(ref DataTable ptblReturn, string pstrShipVia, string pstrCountry,
										decimal pnBasePrice,
									   decimal pnActualPrice, int pintQty, string pstrShipCalcCode, DateTime pdtOrderDate,
									   decimal pnXRate,string pnCurrencyCode)
		{
			// Per line is AmountOrPercent percent of the line amount, and each currency side is
			// rounded to 2 places with Math.Round. Example: 5 percent of 200.00 gives 10.00.
			var blnGetData = false;
			int intLine = 0;
		
			var oRateColl = CachedOrderShippingSimpleDetail.GetCachedData
				(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId,
				 pstrShipCalcCode, pstrShipVia, pstrCountry);
			intLine = 0;
			for (; intLine <= oRateColl.Count - 1; intLine++)
			{
				if (CheckOrderDateIsInValidRange(oRateColl[intLine].EffectiveBeginDate, oRateColl[intLine].EffectiveEndDate,
														pdtOrderDate))
				{
					blnGetData = true;
					break;
				}
			}

			if (!blnGetData)
			{
				if (pstrCountry != "[ALL]")
					CalculateShipChargesByPrice(ref ptblReturn, pstrShipVia, "[ALL]", pnBasePrice, pnActualPrice, pintQty,
												 pstrShipCalcCode, pdtOrderDate, pnXRate,pnCurrencyCode);
			}

			DataRow oNewRow = null;
			if (blnGetData)
			{
				DataTable oDT = ptblReturn;
				oNewRow = ptblReturn.NewRow();
				oNewRow["base_shipping_charge_perorder"] = oRateColl[intLine].BaseOrderShipAmount;
				oNewRow["actual_shipping_charge_perorder"] = TIMSS.Common.Currency.Round(oRateColl[intLine].BaseOrderShipAmount * pnXRate, pnCurrencyCode);
				// Actual per line comes from the actual price rather than from base times XRate.
				oNewRow["base_shipping_charge_perline"] = Math.Round(pnBasePrice * ((oRateColl[intLine].AmountOrPercent) / 100), 2);
				oNewRow["actual_shipping_charge_perline"] = Math.Round(pnActualPrice * ((oRateColl[intLine].AmountOrPercent) / 100), 2);
				ptblReturn.Rows.Add(oNewRow);
			}

		}

		//by schedule weight
		private void CalculateShipChargesBySchedule(ref DataTable ptblReturn, string pstrShipVia, string pstrCountry,
										   decimal pnTotalBasePrice,
									      decimal pnTotalActualPrice, int pintQty, string pstrShipCalcCode,
									      DateTime pdtOrderDate, decimal pnXRate,string pnCurrencyCode, decimal pnTotalWeight,
									      decimal pnBaseExtendedAmt,decimal pnActualExtendedAmt)
		{
			// Picks the first tier in date whose band holds the group total weight (for weight
			// schedules) or the group total base price (for other schedules), then charges it as
			// fixed or percent.
			var blnGetData = false;
			int intLine = 0;

			// Schedules are looked up by ship via and country only, not by calculation code.
			var oRateColl = CachedOrderShippingSchedule.GetCachedData
			   (BusinessContext, pstrShipVia, pstrCountry, BusinessContext.OrgId, BusinessContext.OrgUnitId);
			intLine = 0;
			for (; intLine <= oRateColl.Count - 1; intLine++)
			{
				if (oRateColl[intLine].ScheduleByWeight)
				{
					// Both limits are inclusive. Example: with bands 0 to 10 and 10.01 to 20, a
					// total weight of 12 falls in the second band.
					if (oRateColl[intLine].LowLimit <= pnTotalWeight & oRateColl[intLine].HighLimit >= pnTotalWeight
						 && CheckOrderDateIsInValidRange(oRateColl[intLine].EffectiveBeginDate, oRateColl[intLine].EffectiveEndDate, pdtOrderDate))
					{
						blnGetData = true;
						break;
					}
				}
				else
				{
					if (oRateColl[intLine].LowLimit <= pnTotalBasePrice & oRateColl[intLine].HighLimit >= pnTotalBasePrice
						 && CheckOrderDateIsInValidRange(oRateColl[intLine].EffectiveBeginDate, oRateColl[intLine].EffectiveEndDate, pdtOrderDate))
					{
						blnGetData = true;
						break;
					}
				}
			}


			if (!blnGetData)
			{
				if (pstrCountry != "[ALL]")
					CalculateShipChargesBySchedule(ref ptblReturn, pstrShipVia, "[ALL]", pnTotalBasePrice,
						pnTotalActualPrice, pintQty,
						pstrShipCalcCode, pdtOrderDate,
						pnXRate, pnCurrencyCode, pnTotalWeight,pnBaseExtendedAmt,pnActualExtendedAmt);
			}


			DataRow dr = null;
			if (blnGetData)
			{
				DataTable dt = ptblReturn;
				dr = ptblReturn.NewRow();
				// A fixed tier charges per order only: the tier amount plus the base order fee.
				// Example: 10.00 plus 5.00 gives 15.00, and per line is 0.
				if (oRateColl[intLine].FixedPercentCode == "FIXED")
				{
					dr["base_shipping_charge_perorder"] = oRateColl[intLine].AmountOrPercent + oRateColl[intLine].BaseOrderShipAmount;
					dr["base_shipping_charge_perline"] = 0;
					dr["actual_shipping_charge_perorder"] = TIMSS.Common.Currency.Round(Convert.ToDecimal(dr["base_shipping_charge_perorder"]) * pnXRate, pnCurrencyCode);
					dr["actual_shipping_charge_perline"] = 0;
					dr["schedule_by_wieght"] = oRateColl[intLine].ScheduleByWeight;
				}
				else
				{
					// A percent tier charges AmountOrPercent percent of the line's net amount per
					// line. Example: 8 percent of 80.00 gives 6.40. Percent tiers report
					// schedule_by_wieght as false, so SetPercentageForLine splits them by amount.
					dr["base_shipping_charge_perorder"] = oRateColl[intLine].BaseOrderShipAmount;
                    dr["base_shipping_charge_perline"] = Math.Round(pnBaseExtendedAmt * ((oRateColl[intLine].AmountOrPercent) / 100), 2);
					dr["actual_shipping_charge_perorder"] = TIMSS.Common.Currency.Round(Convert.ToDecimal(dr["base_shipping_charge_perorder"]) * pnXRate, pnCurrencyCode);
					// Actual per line is the rounded base per-line amount times XRate, rounded for
					// the line's currency.
					dr["actual_shipping_charge_perline"] = TIMSS.Common.Currency.Round(Convert.ToDecimal(dr["base_shipping_charge_perline"]) * pnXRate, pnCurrencyCode);
					dr["schedule_by_wieght"] = false;
				}
				ptblReturn.Rows.Add(dr);
			}

		}

		/// <summary>
		/// The begin date is inclusive. An end date of DateTime.MinValue means the range has no
		/// end; any other end date is inclusive too.
		/// </summary>
		private bool CheckOrderDateIsInValidRange(DateTime pdtStartDate, DateTime pdtEndDate, DateTime pdtDateToCheck)
		{
			return (pdtStartDate <= pdtDateToCheck && (pdtEndDate == DateTime.MinValue || pdtEndDate >= pdtDateToCheck));
		}

		/// <summary>
		/// Decides whether an INV detail may take shipping at all; a false result makes
		/// CreateShippingCharges mark the line as waived.
		/// </summary>
		private bool CanParticipateInShipping(Milerel.API.Generated.OrderInfo.OrderDetail oDetail)
		{
			bool blnCanParticipateInShipping = false;
			if (oDetail != null)
			{
				// Non-INV details always participate. INV details participate only when fulfill
				// status is not P and the product is inventoried, has inventory details, or has
				// product type S. A null detail gives false.
				blnCanParticipateInShipping = (!TIMSS.Common.Utilities.StringsEqual(oDetail.Subsystem, "INV") || (!TIMSS.Common.Utilities.StringsEqual(oDetail.FulfillStatusCode, "P")
					&& (oDetail.Product.InventoryProduct.InventoriedFlag || oDetail.Product.InventoryProduct.Details.Expand().Count > 0 || TIMSS.Common.Utilities.StringsEqual(oDetail.Product.ProductTypeCode, "S"))));
			}
			return blnCanParticipateInShipping;
		}

		/// <summary>
		/// Builds the working table with one row per eligible order detail: amounts, customer and
		/// address data, waive and manual flags, payment flag, calculation code, surcharge and
		/// override. New lines read their values from the objects, while saved lines can also use
		/// rows from the stored procedure.
		/// </summary>
		private DataTable CreateShippingCharges()
		{
			DataRow dr = null;
			DataTable dtreturn = new DataTable();
			bool blnTableCreated = false;
			int intLine = 0;
			Milerel.API.Generated.OrderInfo.OrderDetail oDetail;
			DataTable dtBaseComponent = null;

			// Saved orders fetch per-line unit weight and waive flags from the stored procedure;
			// new orders have nothing stored to fetch.
			if (!_OrderMaster.IsNewObjectFlag)
			{
					TIMSS.SqlObjects.IQueryResult oResult = null;
					var oSPRequest = new TIMSS.SqlObjects.StoredProcedureRequest("usp_GetInfoForShippingCalculation");
					oSPRequest.InvocationParameters.Add(new TIMSS.SqlObjects.StoredProcedureParameterItem("PARAM_ORDER_NO", _OrderMaster.OrderNumber, ParameterDirection.Input));
					TIMSS.SqlObjects.IQueryRequest oQueryRequest = new TIMSS.SqlObjects.QueryRequest(oSPRequest, null);
					oResult = Global.App.Execute(BusinessContext, oQueryRequest);

					// When the call fails or returns no table, dtBaseComponent stays null, so
					// saved lines keep a weight of 0 and an empty waive flag unless the flag is
					// recomputed below.
					if (oResult.Success
						&& oResult.DataSet != null
						&& oResult.DataSet.Tables.Count > 0)
						dtBaseComponent = oResult.DataSet.Tables[0];
			}

			// Visits each detail and adds a row only for those that pass the checks below.
			for (intLine = 0; intLine <= (_OrderMaster.Details.Expand()).Count - 1; intLine++)
			{
				oDetail = _OrderMaster.Details[intLine];
				// A skipped detail gets no row: a blank ship-to customer or ship via, product type
				// P or CAC, line status R or C, manual ship, donation, or an invalid line.
				if (oDetail != null)
				{
					// if 'ship to customer' or 'ship via' is blank then exit or if product type is P(Package) then exit
					if (oDetail.ShipMasterCustomerId.Length <= 0 || oDetail.ShipViaCode.Length <= 0 || TIMSS.Common.Utilities.StringInArr(oDetail.ProductTypeCode, new string[] { "P", "CAC" })
						|| TIMSS.Common.Utilities.StringInArr(oDetail.LineStatusCode, new string[] { "R", "C" }) || oDetail.ManualShipFlag || oDetail.IsRecordTypeDonation || !oDetail.IsLineValid)
						continue;

					// Deleted rows are left out, so they neither get a charge nor count toward
					// group totals.
					if (oDetail.SourceRow.RowState == DataRowState.Deleted)
						continue;

					//********create table schema
					if (!blnTableCreated)
					{
						//** add all the relevant columns for the shipping calculation - from OrderDetail
						DataColumnCollection cols = dtreturn.Columns;
						// The schema is built on the first qualifying detail, so an order with no
						// such detail returns a table with no columns. DataTable matches column
						// names case-insensitively, which is why later reads such as
						// Waive_shipping_flag reach these columns.
						cols.Add("order_no", typeof(string));
						cols.Add("order_line_no", typeof(int));
						cols.Add("product_id", typeof(int));
						cols.Add("org_id", typeof(string));
						cols.Add("org_unit_id", typeof(string));
						cols.Add("ship_via_code", typeof(string));
						cols.Add("ship_address_id", typeof(int));
						cols.Add("invoice_no", typeof(string));
						cols.Add("base_extended_amount", typeof(decimal));
						cols.Add("actual_extended_amount", typeof(decimal));
						cols.Add("base_adjustment", typeof(decimal));
						cols.Add("actual_adjustment", typeof(decimal));
						cols.Add("base_space_credit_amount", typeof(decimal));
						cols.Add("actual_space_credit_amount", typeof(decimal));
						cols.Add("base_trade_for_service_amount", typeof(decimal));
						cols.Add("actual_trade_for_service_amount", typeof(decimal));
						cols.Add("order_qty", typeof(int));
						cols.Add("subsystem", typeof(string));
						cols.Add("default_country_code", typeof(string));
						cols.Add("shipto_country_code", typeof(string));
						cols.Add("domestic_foreign_flag", typeof(string));
						cols.Add("shipping_calculation_code", typeof(string));
						cols.Add("surcharge_amount", typeof(decimal));
						cols.Add("override_amount", typeof(decimal));
						// payments_flag is added only when payments count; the other methods must
						// check _boolIgnorePayments before reading it.
						if(!_boolIgnorePayments)
							cols.Add("payments_flag", typeof(string));
						cols.Add("base_ship_amt_perline", typeof(decimal));
						cols.Add("actual_ship_amt_perline", typeof(decimal));
						cols.Add("base_ship_amt_perorder", typeof(decimal));
						cols.Add("actual_ship_amt_perorder", typeof(decimal));
						cols.Add("shipto_state_code", typeof(string));
						cols.Add("shipto_city_code", typeof(string));
						cols.Add("shipto_county_code", typeof(string));
						cols.Add("shipto_postal_code", typeof(string));
						cols.Add("waive_shipping_flag", typeof(string));
						cols.Add("manual_ship_flag", typeof(string));
						cols.Add("base_ship_amount", typeof(decimal));
						cols.Add("actual_ship_amount", typeof(decimal));
						cols.Add("original_base_ship_amount", typeof(decimal));
						cols.Add("original_actual_ship_amount", typeof(decimal));
						cols.Add("recognition_status_code", typeof(string));
						cols.Add("ship_master_customer_id", typeof(string));
						cols.Add("ship_sub_customer_id", typeof(int));
						cols.Add("order_date", typeof(DateTime));
						cols.Add("tax_shipping_flag", typeof(string));
						cols.Add("line_percentage", typeof(decimal));
						cols.Add("Weight", typeof(decimal));
						cols.Add("related_line_no", typeof(int));
						cols.Add("line_type_code", typeof(string));
						cols.Add("XRate", typeof(decimal));
						cols.Add("Currency_Code", typeof(string));
						cols.Add("is_line_valid", typeof(bool)); 
						cols.Add("line_status_code", typeof(string));
						cols.Add("fulfill_status_code", typeof(string));
						cols.Add("old_fulfill_status_code", typeof(string));
						blnTableCreated = true;
					}
					//********************
					DataRow[] drTemp = null;
					// Stored procedure rows for this line; they are used only when exactly one row
					// matches.
					if(dtBaseComponent != null && !oDetail.IsNewObjectFlag)
						drTemp = dtBaseComponent.Select(string.Format("ORDER_LINE_NO={0}",oDetail.OrderLineNumber));

					////***** get attributes for each line item

					dr = dtreturn.NewRow();
					dr["order_no"] = oDetail.OrderNumber;
					dr["order_line_no"] = oDetail.OrderLineNumber;
					dr["product_id"] = oDetail.ProductId;
					dr["org_id"] = oDetail.OrganizationId;
					dr["org_unit_id"] = oDetail.OrganizationUnitId;
					dr["ship_via_code"] = oDetail.ShipViaCode;
					dr["invoice_no"] = "";
					dr["related_line_no"] = oDetail.RelatedLineNumber;   // this column, when set to greater than 0,
					// indicates that this row is a component line that is being shipping alone
					dr["line_type_code"] = oDetail.LineTypeCode;
					// The invoice number is copied only for new or edited details; otherwise it
					// stays empty and the line is treated as uninvoiced.
					if (ObjectStateUtils.NewOrEdit(oDetail))
					{
						dr["invoice_no"] = oDetail.InvoiceNumber;
					}
					dr["ship_address_id"] = oDetail.ShipAddressId;
					dr["base_extended_amount"] = oDetail.BaseExtendedAmount;
					dr["actual_extended_amount"] = oDetail.ActualExtendedAmount;
					dr["base_adjustment"] = oDetail.BaseAdjustment;
					dr["actual_adjustment"] = oDetail.ActualAdjustment;
					dr["base_space_credit_amount"] = oDetail.BaseSpaceCreditAmount;
					dr["actual_space_credit_amount"] = oDetail.ActualSpaceCreditAmount;
					dr["base_trade_for_service_amount"] = oDetail.BaseTradeForServiceAmount;
					dr["actual_trade_for_service_amount"] = oDetail.ActualTradeForServiceAmount;
					dr["order_qty"] = oDetail.OrderQuantity;
					dr["subsystem"] = oDetail.Subsystem;
					dr["recognition_status_code"] = oDetail.RecognitionStatusCode;

					//** set the shipping amounts on Detail to zero - these will be set in the end this function...
					dr["base_ship_amt_perline"] = 0;
					dr["actual_ship_amt_perline"] = 0;
					dr["base_ship_amt_perorder"] = 0;
					dr["actual_ship_amt_perorder"] = 0;

					dr["ship_sub_customer_id"] = oDetail.ShipSubCustomerId;
					dr["ship_master_customer_id"] = oDetail.ShipMasterCustomerId;
					dr["order_date"] = oDetail.OrderDate;
					dr["surcharge_amount"] = 0;
					// line_percentage defaults to 100, the full group charge, until
					// SetPercentageForLine adjusts the matching rows.
					dr["line_percentage"] = 100;

					// The waive flag starts empty. If nothing below sets it, the later passes skip
					// the line, because they require N.
					dr["Waive_shipping_flag"] = "";
					dr["Shipto_Country_Code"] = "";
					if(!_boolIgnorePayments)
						dr["Payments_Flag"] = "";
					dr["Shipping_Calculation_Code"] = "";
					dr["Override_Amount"] = 0;
					dr["Override_Amount"] = 0;
					dr["Weight"] = 0;
					dr["XRate"] = oDetail.Xrate;
					dr["Currency_code"] = oDetail.CurrencyCode;
					
					dr["is_line_valid"] = oDetail.IsLineValid;
					dr["line_status_code"] = oDetail.LineStatusCode;
					dr["fulfill_status_code"] = oDetail.FulfillStatusCode;
					// Stores the fulfill status from the detail's original values, or an empty
					// string when none exists, so the final pass can tell whether status P is
					// unchanged.
					if (oDetail.get_GetOriginalPropertyValue("FulfillStatusCode") != null && oDetail.get_GetOriginalPropertyValue("FulfillStatusCode") != DBNull.Value)
					{
						dr["old_fulfill_status_code"] = oDetail.get_GetOriginalPropertyValue("FulfillStatusCode");
					}
					else
					{
						dr["old_fulfill_status_code"] = string.Empty;
					}

					// New INV lines take their unit weight from the product, and saved INV lines
					// take it from the stored procedure row; otherwise the weight stays 0.
					if (oDetail.Subsystem == "INV" && oDetail.IsNewObjectFlag)
					{
						dr["Weight"] = oDetail.Product.InventoryProduct.UnitWeight;
					}
					else if (oDetail.Subsystem == "INV" && drTemp != null && drTemp.Length == 1)
					{
						dr["Weight"] = drTemp[0]["UNIT_WEIGHT"];
					}
					if (oDetail.ManualShipFlag)
					{
						dr["manual_ship_flag"] = "Y";
					}
					else
					{
						dr["manual_ship_flag"] = "N";
					}

					// On POS orders, a line with no warehouse or one that ships from the POS
					// warehouse is marked manual, so the final pass keeps its stored ship amounts.
					if (oDetail.ManualShipFlag || (oDetail.OrderMaster.PosFlag && 
					   (string.IsNullOrEmpty(oDetail.WarehouseId) || oDetail.WarehouseId == oDetail.OrderMaster.POSWarehouseId)))
					{
						dr["manual_ship_flag"] = "Y";
					}
					dr["base_ship_amount"] = oDetail.BaseShipAmount;
					dr["actual_ship_amount"] = oDetail.ActualShipAmount;

					// Added rows have no original values, so their current amounts serve as
					// originals; other rows take the original property values.
					if (oDetail.SourceRow.RowState == DataRowState.Added)
					{
						dr["original_base_ship_amount"] = oDetail.BaseShipAmount;
						dr["original_actual_ship_amount"] = oDetail.ActualShipAmount;
					}
					else
					{
						dr["original_base_ship_amount"] = oDetail.get_GetOriginalPropertyValue("BaseShipAmount");
						dr["original_actual_ship_amount"] = oDetail.get_GetOriginalPropertyValue("ActualShipAmount");
					}

					if (!string.IsNullOrEmpty(TIMSS.Common.Functions.NVLString(oDetail.ShipViaCode)))
					{
						//** get the waive shipping flag
						if (oDetail.IsNewObjectFlag || oDetail.get_IsPropertyValueChanged("RateStructure") || oDetail.get_IsPropertyValueChanged("RateCode"))
						{
							ProductRateCode oRateStructureItem =
								((OrderDetail)oDetail).RateCodeItem;
							// Y when the line is INV and cannot participate, or when a rate item
							// exists and either it waives shipping or the product is zero-priced;
							// otherwise N.
							if (TIMSS.Common.Utilities.StringsEqual(oDetail.Subsystem, "INV") && !CanParticipateInShipping(oDetail) || ((oRateStructureItem != null) && (oRateStructureItem.WaiveShippingFlag || oDetail.Product.ZeroPriceFlag)))
								dr["waive_shipping_flag"] = "Y";
							else
								dr["waive_shipping_flag"] = "N";
						}
						else if (drTemp != null && drTemp.Length == 1)
						{
							// The stored flag is taken as is, except that INV lines that cannot
							// participate are forced to Y.
							dr["waive_shipping_flag"] = drTemp[0]["RATE_WAIVE_SHIPPING_FLAG"];
							if (TIMSS.Common.Utilities.StringsEqual(oDetail.Subsystem, "INV") && !CanParticipateInShipping(oDetail))
								dr["waive_shipping_flag"] = "Y";
						}

						if (TIMSS.Common.Utilities.StringsEqual(Convert.ToString(dr["waive_shipping_flag"]), "N"))
						{
							//** if it is a package component, get the 'waive shipping' from the package components
							if (oDetail.PackageProductId != 0 && oDetail.IsNewObjectFlag)
							{
								if (TIMSS.Common.Utilities.StringsEqual(oDetail.Subsystem, "INV") && !CanParticipateInShipping(oDetail))
									dr["waive_shipping_flag"] = "Y";
								else
									dr["waive_shipping_flag"] = ((OrderMaster)_OrderMaster).GetProductComponentsWaiveShipping(oDetail.PackageProductId,oDetail.ProductId);
							}
							else if (oDetail.PackageProductId != 0 && drTemp != null && drTemp.Length == 1)
							{
								dr["waive_shipping_flag"] = drTemp[0]["PRODUCT_COMPONENT_WAIVE_SHIPPING_FLAG"];
								if (TIMSS.Common.Utilities.StringsEqual(oDetail.Subsystem, "INV") && !CanParticipateInShipping(oDetail))
									dr["waive_shipping_flag"] = "Y";
							}
						}

						// The organisation's default country serves both as a fallback ship-to
						// country and in the domestic test below.
						dr["default_country_code"] = CachedApplicationOrganization.GetCachedData(BusinessContext, BusinessContext.OrgId).DefaultCountryCode;

						if (oDetail.ShipAddress != null)
						{
							dr["shipto_country_code"] = oDetail.ShipAddress.CountryCode;
							dr["shipto_state_code"] = oDetail.ShipAddress.State;
							dr["shipto_county_code"] = oDetail.ShipAddress.County;
							dr["shipto_city_code"] = oDetail.ShipAddress.City;
							dr["shipto_postal_code"] = oDetail.ShipAddress.PostalCode;
						}
						else
						{
							dr["shipto_country_code"] = dr["default_country_code"];                        	
						}

						//** set the domestic or foreign flag
						var oDomesticCountry = CachedOrderDomesticShipCountry.GetCachedData(BusinessContext, Convert.ToString(dr["shipto_country_code"]), BusinessContext.OrgId, BusinessContext.OrgUnitId);
						// When the ship-to country is not in the domestic country cache, the flag
						// is Y unless that country equals the default country; a country found
						// there gives N. The flag is matched against DomesticOrForeign on the
						// product shipping rows below.
						if ((oDomesticCountry == null) || ((oDomesticCountry.CountryCode == "" || oDomesticCountry.CountryCode == null)))
						{
							dr["domestic_foreign_flag"] = "Y";
							if (Convert.ToString(dr["default_country_code"]) == Convert.ToString(dr["shipto_country_code"]))
							{
								dr["domestic_foreign_flag"] = "N";
							}
						}
						else
						{
							dr["domestic_foreign_flag"] = "N";
						}

						if (! _boolIgnorePayments)
						{
							// A fully paid line is marked Y unless it is newly added, or is a
							// modified IC line in INV; a line not fully paid is always N.
							if (oDetail.PaidAmount >= oDetail.BaseTotalAmount)
							{
								if ((oDetail.SourceRow.RowState == DataRowState.Added ||
									(oDetail.SourceRow.RowState == DataRowState.Modified && (oDetail.LineTypeCode == "IC" && oDetail.Subsystem == "INV"))))
								{
									dr["payments_flag"] = "N";
								}
								else
								{
									dr["payments_flag"] = "Y";
								}
							}
							else
							{
								//*** for an item that was invoiced with a package,
								//*** the package should not show ship charges and
								//*** the related items should...
								{
									dr["payments_flag"] = "N";
								}
							}
						}

						if (Convert.ToString(dr["waive_shipping_flag"]) == "N")
						{
							DateTime dtOrderDateToBeUsedForRates = oDetail.OrderDate;
							bool blnFirstRateApplies = false;
							int index = 0;

							//*** check to see ffor membership transactions, use the billing dates
							DateTime dtRateDate;
							// MBR and SUB lines choose rates by the cycle begin date; all other
							// lines use the order date.
							if (TIMSS.Common.Utilities.StringInArr(oDetail.Subsystem, new string[] { "MBR", "SUB" }))
							{
								dtRateDate = oDetail.CycleBeginDate;
							}
							else
							{
								dtRateDate = dtOrderDateToBeUsedForRates;
							}
							index = 0;
							// Takes the first product shipping row with the same ship via, a
							// matching domestic flag and a date range that holds the rate date.
							for (; index <= (oDetail.Product.Shippings.Expand()).Count - 1; index++)
							{
								if (oDetail.Product.Shippings[index].ShipViaCode == oDetail.ShipViaCode && (String.Equals(oDetail.Product.Shippings[index].DomesticOrForeign, Convert.ToString(dr["domestic_foreign_flag"])) & CheckOrderDateIsInValidRange(oDetail.Product.Shippings[index].EffectiveBeginDate, oDetail.Product.Shippings[index].EffectiveEndDate, dtRateDate)))
								{
									blnFirstRateApplies = true;
									break;
								}
							}

							// With no matching row, the line has no code, surcharge or override,
							// except that INV products other than type S fall back to the org
							// unit's default code.
							if (!blnFirstRateApplies)
							{
								//** blank out the shipping calculation method, the surcharge amount and the override amount
								dr["shipping_calculation_code"] = "";
								dr["surcharge_amount"] = 0;
								dr["override_amount"] = 0;

								if (oDetail.Subsystem == "INV" && !TIMSS.Common.Utilities.StringsEqual(oDetail.ProductTypeCode, "S"))
								{
									// An empty code is used when no org unit is cached, and the
									// main pass then skips the line.
									dr["shipping_calculation_code"] = (CachedApplicationOrganizationUnit.GetCachedData
																	   (BusinessContext, BusinessContext.OrgId,
																		BusinessContext.OrgUnitId) == null)
																		  ? ""
																		  : CachedApplicationOrganizationUnit.GetCachedData
																				(BusinessContext, BusinessContext.OrgId,
																				 BusinessContext.OrgUnitId).
																				ShippingCalculationCode;
								}
							}
							else
							{
								dr["shipping_calculation_code"] = oDetail.Product.Shippings[index].ShippingCalculationCode;
								// Surcharge and override are taken when the extended amount is
								// positive, or when the line is IC, IP or PC and the code is
								// OVERRIDE, BY_WEIGHT, FLAT_RATE or BY_SCHEDULE_BY_WEIGHT;
								// otherwise both stay 0.
								if (Convert.ToDecimal(dr["base_extended_amount"]) > decimal.Zero || (TIMSS.Common.Utilities.StringInArr(oDetail.LineTypeCode, "IC", "IP", "PC")) && (TIMSS.Common.Utilities.StringInArr(Convert.ToString(dr["shipping_calculation_code"]), "OVERRIDE", "BY_WEIGHT", "FLAT_RATE", "BY_SCHEDULE_BY_WEIGHT")))
								{
									dr["surcharge_amount"] = oDetail.Product.Shippings[index].SurchargeAmount;
									dr["override_amount"] = oDetail.Product.Shippings[index].OverrideAmount;
								}
							}
						}
						else
						{
							// Waived lines carry no surcharge or override and keep an empty
							// calculation code, so the main pass skips them.
							dr["surcharge_amount"] = 0;
							dr["override_amount"] = 0;
						}
					}

					dtreturn.Rows.Add(dr);
				}

			}
			return dtreturn;
		}
		/// <summary>
		/// Empty group table. BuildPerOrderRs fills it, and the later passes read and write
		/// base_order_amount and the last-line corrections using lowercase names, which DataTable
		/// resolves case-insensitively.
		/// </summary>
		private DataTable CreatePerOrderRs()
		{
			var oReturnTable = new DataTable();
			var columns = oReturnTable.Columns;
			columns.Add("Ship_Via_Code", typeof(string));
			columns.Add("ship_calculation_code", typeof(string));
			columns.Add("schedule_by_wieght", typeof(bool));
			columns.Add("ship_customer", typeof(string));
			columns.Add("Base_Order_Amount", typeof(decimal));
			columns.Add("Actual_Order_Amount", typeof(decimal));
			columns.Add("Frequency", typeof(int));
			columns.Add("Base_Amount_PerLine", typeof(decimal));
			columns.Add("Actual_Amount_PerLine", typeof(decimal));
			columns.Add("Base_Last_Line_Correction", typeof(decimal));
			columns.Add("Actual_Last_Line_Correction", typeof(decimal));

			return oReturnTable;
		}

		#endregion
		
	}
}
