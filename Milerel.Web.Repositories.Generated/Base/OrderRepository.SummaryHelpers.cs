/*
 * Validates childcare orders against a billing window through a stored procedure, and turns order
 * data into display models for the order summary, order entry, add-product and badge maintenance
 * views. ValidateChildcare works out the date window and passes it to ExecuteValidateChildCareSP.
 * Two recursive walks put line items into parent-then-children order. Payment and line amounts all
 * go through GetFormattedDecimalValue, which puts negatives in parentheses. LoadBadgeMaintenance
 * keeps its view model and the loaded order in session under a key built from the view model guid,
 * so later calls with the same guid reuse the fetched order.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Milerel.API.Base.OrderInfo;
using Milerel.API.Core;
using Milerel.API.Generated;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using Milerel.Logging;
using Milerel.Web.Common;
using Milerel.Web.Common.Models;
using Milerel.Web.Controllers.Core;
using TIMSS.Enumerations;
using Milerel.Web.Models.Generated.Order;
using TIMSS.SqlObjects;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.Web.Models;
using Milerel.Web.UI.Action;
using Milerel.API.Community.OrderInfo;
using Milerel.Web.Repositories.Shared;
using Utils = Milerel.Web.Common.Utils;
using OrderMaster = Milerel.API.Base.OrderInfo.OrderMaster;

namespace Milerel.Web.Repositories.Generated.Base
{
  public partial class OrderRepository : BaseControllerRepository, Generated.Interfaces.IOrderRepository
  {
    #region Methods
    /// <summary>
    /// Works out the billing window from two application parameters and returns the stored
    /// procedure's validation text, or an empty string when the procedure returns no single row.
    /// </summary>
    public string ValidateChildcare(OrderSummaryModel context)
    {
      int billingDays;
      // A missing parameter or a non-numeric value leaves billingDays at 0, so the window collapses
      // to a single start date with no added days.
      int.TryParse(DRATATIXCachedApplicationParameter.GetCachedData(new BusinessContext(context.UserID, context.ORGID, context.ORGUNITID), context.ORGID, context.ORGUNITID, "ORD", "USR_Y_CCC1000_BILLING_DAYS")?.ParameterValue, out billingDays);
      // For the WEEKLY cycle the window starts at the server's date. For any other value,
      // including a missing parameter, it starts at the model's BillingFromDate. The comparison is
      // case-sensitive, so "weekly" counts as another cycle.
      DateTime billingFromDate = Global.App.ServerDateTime.Date;
      if (CachedApplicationParameter.GetParameterValue<string>("ORD", "USR_Y_CCC_PMT_SCH_BILLING_CYCLE") != "WEEKLY")
        billingFromDate = context.BillingFromDate;
      // Example: 14 billing days put the end date two weeks after the start. With 0 days both ends
      // fall on the same day.
      DateTime billingEndDate = billingFromDate.AddDays(billingDays);      
      return ExecuteValidateChildCareSP(billingFromDate, billingEndDate, context);
    }

    /// <summary>
    /// Runs the validation procedure for one order and the given date range, under a business
    /// context built from the model's user and organization.
    /// </summary>
    private string ExecuteValidateChildCareSP(DateTime FromDate, DateTime EndDate, OrderSummaryModel context)
    {
      IStoredProcedureRequest sprequest = null;
      DataSet dataSet = null;
      string returnValue = string.Empty;

      sprequest = new StoredProcedureRequest("USR_USP_Y_CCC_VALIDATE_ORDER_FOR_FINALIZE");

      sprequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_ORDER_NUMBER", context.OrderNumber, ParameterDirection.Input));
      sprequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_ORG_ID", context.ORGID, ParameterDirection.Input));
      sprequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_ORG_UNIT_ID", context.ORGUNITID, ParameterDirection.Input));
      sprequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_DATE_FROM", FromDate, ParameterDirection.Input));
      sprequest.InvocationParameters.Add(new StoredProcedureParameterItem("ip_DATE_TO", EndDate, ParameterDirection.Input));
      // The output parameter is registered with an empty initial value, but the returned text is
      // read from the data set, not from this parameter.
      sprequest.InvocationParameters.Add(new StoredProcedureParameterItem("op_VALIDATED", "", ParameterDirection.Output));

      dataSet = CommunityOrderCommon.HelperObject.ExecuteStoredProcedure(new BusinessContext(context.UserID, context.ORGID, context.ORGUNITID), sprequest);

      // Only a single-row result counts. No data set, no table, zero rows or several rows all
      // leave the empty string; otherwise the first column of that row is returned as text.
      if (dataSet != null && dataSet.Tables.Count > 0)
      {
        if (dataSet.Tables[0].Rows.Count == 1)
          returnValue = dataSet.Tables[0].Rows[0][0].ToString();
      }

      return returnValue;
    }
    /// <summary>
    /// Gets the ordered lines recursively.
    /// </summary>
    /// <param name="lineItems">The line items.</param>
    /// <param name="orderedLineItems">The ordered line items.</param>
    /// <param name="lineLevel">The line level.</param>
    /// <param name="relatedLineNumber">The related line number.</param>
    /// <returns></returns>
    private List<LineItem> GetOrderedOrderEntryLineItems(List<LineItem> lineItems, List<LineItem> orderedLineItems, int lineLevel, int relatedLineNumber)
    {

      if (relatedLineNumber == 0)
      {
        foreach (var firstLevelItem in lineItems.Where(l => l.LineLevel == 0).OrderBy(m => m.LineNumber))
        {
          GetOrderedOrderEntryLineItems(lineItems, orderedLineItems, firstLevelItem.LineLevel, firstLevelItem.LineNumber);
        }
      }
      foreach (var lineLevelItem in lineItems.Where(l => (l.LineLevel == lineLevel) && (l.RelatedLineNumber == relatedLineNumber)).OrderBy(m => m.LineNumber))
      {
        // Adds the first line with the same level and number, not the loop item itself. If two
        // lines share both values, the first one is added once for each of them.
        orderedLineItems.Add(lineItems.FirstOrDefault(l => l.LineLevel == lineLevelItem.LineLevel && l.LineNumber == lineLevelItem.LineNumber));
        // The child check ignores level, but the recursive call takes only lines exactly one level
        // deeper. A child whose LineLevel is not its parent's plus one is never emitted, nor is a
        // line whose RelatedLineNumber matches no emitted line.
        if (lineItems.Any(l => l.RelatedLineNumber == lineLevelItem.LineNumber))
        {
          GetOrderedOrderEntryLineItems(lineItems, orderedLineItems, lineLevelItem.LineLevel + 1, lineLevelItem.LineNumber);
        }
      }
      // The list passed in is appended to and returned, so entries already in it stay ahead of the
      // new ones.
      return orderedLineItems;
    }
    /// <summary>
    /// Gets the ordered line items.
    /// </summary>
    /// <param name="orderSummaryLineItems"></param>
    /// <param name="orderedLines"></param>
    /// <param name="lineLevel"></param>
    /// <param name="relatedLineNumber"></param>
    /// <returns></returns>
    private List<OrderSummaryBaseLineItem> GetOrderedLineItems(List<OrderSummaryBaseLineItem> orderSummaryLineItems, List<OrderSummaryBaseLineItem> orderedLines, int lineLevel, int relatedLineNumber)
    {
      // Same tree walk as for order entry lines, keyed on OrderLineNumber and
      // RelatedLineNumber; the same duplicate and level rules apply.
      if (relatedLineNumber == 0)
      {
        // Unlike the order entry version, this root loop filters on the passed lineLevel rather
        // than a literal 0. It behaves the same only when the root call passes level 0.
        foreach (var firstLevelItem in orderSummaryLineItems.Where(l => l.LineLevel == lineLevel).OrderBy(m => m.OrderLineNumber))
        {
          GetOrderedLineItems(orderSummaryLineItems, orderedLines, firstLevelItem.LineLevel, firstLevelItem.OrderLineNumber);
        }
      }
      foreach (var lineLevelItem in orderSummaryLineItems.Where(l => (l.LineLevel == lineLevel) && (l.RelatedLineNumber == relatedLineNumber)).OrderBy(m => m.OrderLineNumber))
      {
        orderedLines.Add(orderSummaryLineItems.FirstOrDefault(l => l.LineLevel == lineLevelItem.LineLevel && l.OrderLineNumber == lineLevelItem.OrderLineNumber));
        if (orderSummaryLineItems.Any(l => l.RelatedLineNumber == lineLevelItem.OrderLineNumber))
        {
          GetOrderedLineItems(orderSummaryLineItems, orderedLines, lineLevelItem.LineLevel + 1, lineLevelItem.OrderLineNumber);
        }
      }
      return orderedLines;
    }
    /// <summary>
    /// Gets the Order Line Payment Information
    /// </summary>
    /// <returns></returns>
    private List<OrderPaymentInfo> GetOrderLinePayementInfo(Milerel.API.Base.OrderInfo.OrderMaster orderMaster)
    {
      var lstOrderPaymentInfo = new List<OrderPaymentInfo>();
      // Payments are fetched with the argument 0.
      var orderPaymentInformation = orderMaster.GetPaymentInformation(0);
      // Oldest transaction first; payments on the same date fall back to payor name and then
      // receipt type code, both descending.
      foreach (var payment in orderPaymentInformation.OrderBy(o => o.TransactionDate).ThenByDescending(o => o.PayorName).ThenByDescending(o => o.ReceiptTypeCode))
      {
        // Amounts use the order's currency code, so a payment of -25 shows as (25) in that
        // currency's pattern. In the date format, '/' is the current culture's date separator.
        lstOrderPaymentInfo.Add(new OrderPaymentInfo
        {
          PaymentAmount = payment.TransactionAmount,
          PaymentAmountStr = GetFormattedDecimalValue(payment.TransactionAmount, orderMaster.CurrencyCode),
          ReceiptTypeCode = payment.ReceiptTypeCode,
          ReceiptTypeDesc = payment.ReceipTypeDescription,
          LastFirstName = payment.PayorName,
          PaymentDate = payment.TransactionDate,
          PaymentDateStr = payment.TransactionDate.ToString("MM/dd/yyyy"),
          TranTypeCode = payment.TransactionTypeCode,
          TranTypeDesc = payment.TransactionTypeDescription
        });
      }
      return lstOrderPaymentInfo;
    }

    /// <summary>
    /// Builds the summary model for one order line: picks the subclass by subsystem, then fills
    /// status descriptions, the transfer flag, formatted amounts and the product image URL.
    /// </summary>
    private OrderSummaryBaseLineItem GetOrderLineDetailBasedOnSubSystem(Milerel.API.Generated.OrderInfo.OrderDetail orderLine)
    {
      var addressLabel = orderLine.ShipAddressDetailInfo.AddressLabelWithAddressID;
      var productLocationCode = orderLine.MeetingFacilityLocation;
      OrderSummaryBaseLineItem lineItem = null;
      // The match is exact and case-sensitive; any other code, including a lowercase one, gets the
      // base line item type.
      switch (orderLine.Subsystem)
      {
        case "MBR":
          lineItem = new MBROrderSummaryLineItem();
          break;
        case "INV":
          lineItem = new INVOrderSummaryLineItem();
          break;
        case "SUB":
          lineItem = new SUBOrderSummaryLineItem();
          break;
        case "MTG":
          lineItem = new MTGOrderSummaryLineItem();
          break;
        case "MISC":
          lineItem = new MISCOrderSummaryLineItem();
          break;
        default:
          lineItem = new OrderSummaryBaseLineItem();
          break;
      }
      // Everything below reads codes and amounts from lineItem rather than orderLine, so it
      // depends on this call having filled them in.
      CommonHelper.UpdateViewModel(orderLine, lineItem, true);
      lineItem.FulfillStatusDesc = orderLine.GetCodeDetail("FulfillStatusCode").Description;
      lineItem.LineStatusDesc = orderLine.GetCodeDetail("LineStatusCode").Description;

      // Transfer is allowed only when all of these hold. The status is A, or W for an MTG line.
      // The subsystem is MBR, SUB or MTG in any letter case. The line type is not IC, and the
      // fulfill status is none of X, E, S or D. Example: an MTG line with status W qualifies; a
      // SUB line with status W does not.
      lineItem.IsTransferEnabled = (lineItem.LineStatusCode == "A" || (lineItem.LineStatusCode == "W" && lineItem.SubSystem.ToUpper() == "MTG")) &&
        (lineItem.SubSystem.ToUpper() == "MBR" || lineItem.SubSystem.ToUpper() == "SUB" || lineItem.SubSystem.ToUpper() == "MTG") &&
        (lineItem.LineTypeCode != "IC" && lineItem.FulfillStatusCode != "X" && lineItem.FulfillStatusCode != "E" && lineItem.FulfillStatusCode != "S") &&
        lineItem.FulfillStatusCode != "D";

      // Only the MISC subclass gets a recurrence description, taken from the RecurringCode lookup.
      if (lineItem is MISCOrderSummaryLineItem)
      {
        (lineItem as MISCOrderSummaryLineItem).RecurrenceFrequencyDesc = orderLine.GetCodeDetail("RecurringCode").Description;
      }
      // Every amount string uses the line's own currency code, with negatives in parentheses.
      lineItem.ActualUnitPriceStr = GetFormattedDecimalValue(lineItem.ActualUnitPrice, orderLine.CurrencyCode);
      lineItem.ActualUnitDiscountStr = GetFormattedDecimalValue(lineItem.ActualUnitDiscount, orderLine.CurrencyCode);
      lineItem.ActualShipAmountStr = GetFormattedDecimalValue(lineItem.ActualShipAmount, orderLine.CurrencyCode);
      lineItem.ActualTotalAmountStr = GetFormattedDecimalValue(lineItem.ActualTotalAmount, orderLine.CurrencyCode);
      lineItem.ActualCouponAmountStr = GetFormattedDecimalValue(lineItem.ActualCouponAmount, orderLine.CurrencyCode);
      lineItem.TaxAmountStr = GetFormattedDecimalValue(lineItem.TaxAmount, orderLine.CurrencyCode);
      lineItem.AdjustmentAmountStr = GetFormattedDecimalValue(lineItem.AdjustmentAmount, orderLine.CurrencyCode);
      lineItem.CancellationFeeStr = GetFormattedDecimalValue(lineItem.CancellationFee, orderLine.CurrencyCode);
      lineItem.PaymentAppliedStr = GetFormattedDecimalValue(lineItem.PaymentApplied, orderLine.CurrencyCode);
      lineItem.RefundAmountStr = GetFormattedDecimalValue(lineItem.RefundAmount, orderLine.CurrencyCode);
      lineItem.DeferredPaymentAmountStr = GetFormattedDecimalValue(lineItem.DeferredPaymentAmount, orderLine.CurrencyCode);
      lineItem.WriteOffAmountStr = GetFormattedDecimalValue(lineItem.WriteOffAmount, orderLine.CurrencyCode);
      // Coupon and unit discount add into one total; for example, a coupon of 5 and a discount of
      // 10 give 15.
      lineItem.TotalDiscountAndCouponAmount = lineItem.ActualCouponAmount + lineItem.ActualUnitDiscount;
      lineItem.TotalDiscountAndCouponAmountStr = GetFormattedDecimalValue(lineItem.ActualCouponAmount + lineItem.ActualUnitDiscount, orderLine.CurrencyCode);
      // The image depends on both the subsystem and the product's DRATATIXCccFlag.
      lineItem.SubsystemImageUrl = Utils.GetProductImageUrl(orderLine.Subsystem, orderLine.Product.DRATATIXCccFlag);

      return lineItem;
    }

    /// <summary>
    /// Gets the string representation of a decimal string with flags
    /// </summary>
    /// <param name="val"></param>
    /// <param name="currencyCode"></param>
    /// <param name="byPassBraket"></param>
    /// <returns>The a string a representation</returns>
    public static string GetFormattedDecimalValue(decimal val, string currencyCode = "", bool byPassBraket = false)
    {
      // A negative value is shown as its absolute value inside parentheses unless byPassBraket is
      // set: -12.5 becomes "(" plus 12.5 formatted plus ")". Zero, positive values and bypassed
      // negatives go straight to the pattern, so any sign then depends on what
      // OrderSearchRepository returns for the currency code.
      if (val < 0 && !byPassBraket)
      {
        // The pattern is spliced into a composite format item, so a brace inside it would break
        // the format string.
        return string.Format("({0:" + OrderSearchRepository.GetCurrencyFormat(currencyCode) + "})", val * -1);
      }
      else
      {
        return string.Format("{0:" + OrderSearchRepository.GetCurrencyFormat(currencyCode) + "}",
                             val);
      }
    }

    /// <summary>
    /// Has the logic to save the entry and then build the AddProductToOrder view model based on the attributes of the 'selected' line item
    /// </summary>
    /// <param name="vmPath"></param>
    /// <param name="persistState"></param>
    /// <param name="contextData"></param>
    /// <param name="storeOrderEntryModelObj"></param>
    /// <returns></returns>
    public AddProductToOrder SaveOrderEntryAndLoadAddProductToOrder(string vmPath, bool persistState, OrderEntryModel contextData, OrderEntryModel storeOrderEntryModelObj)
    {
      //retrieve modified order entry view model
      if (storeOrderEntryModelObj == null)
      {
        // Loaded only when the caller passes no model; a passed model is used as it is.
        storeOrderEntryModelObj = GetOrderEntryModel(vmPath, contextData);
      }
      AddProductToOrder addProductToOrder = null;
      // The selected-line branch runs only when the model has line items and one of them has the
      // selected number. Otherwise the add-product model is built for the order as a whole.
      if (storeOrderEntryModelObj.LineItems != null && storeOrderEntryModelObj.LineItems.Any(l => l.LineNumber == contextData.SelectedOrderLineNum))
      {
        var currentLineItemModel = storeOrderEntryModelObj.LineItems.FirstOrDefault(l => l.LineNumber == contextData.SelectedOrderLineNum);
        if (currentLineItemModel != null)
        {
          //To remove AddProductToOrderView's hard depedancy on Product Module
          var context = new AddProductToOrder
          {
            LoadResults = false,
            HideQuickAdd = storeOrderEntryModelObj.HideQuickAdd,
          };
          context.CallerViewModelGuid = storeOrderEntryModelObj.ViewModelGuid;
          // Membership lines, matched in any letter case, search under their parent product code;
          // other lines use their own product code.
          context.ParentProductCode = string.Equals(currentLineItemModel.ProductSubsystem, "MBR", StringComparison.InvariantCultureIgnoreCase)
                                        ? currentLineItemModel.ParentProductCode
                                        : currentLineItemModel.ProductCode;
          // This check is case-sensitive, unlike the MBR check above.
          context.IsSearchForPackageProduct = currentLineItemModel.ProductSubsystem.Equals("PCK");
          context.SelectedOrderLineNum = contextData.SelectedOrderLineNum;          
          // The result count is capped at 20 in both branches.
          context.MaxRecordsReturn = 20;
          context.ProductType = currentLineItemModel.ProductTypeCode;
          context.Subsystem = currentLineItemModel.ProductSubsystem;
          context.ProductId = currentLineItemModel.ProductId;
          context.OrderNumber = currentLineItemModel.OrderNumber;
          context.OrderDate = currentLineItemModel.OrderDate;
          addProductToOrder = GetAddProductToOrder("AddProductToOrderView", true, context);
          // Read back from the returned model, not the context built here. Unless it comes back
          // flagged as a package search, it searches sub-products; a null flag counts as false.
          addProductToOrder.IsSearchForSubProduct = !addProductToOrder.IsSearchForPackageProduct.GetValueOrDefault();
        }
      }
      else
      {
        //To remove AddProductToOrderView's hard depedancy on Product Module
        var context = new AddProductToOrder
        {
          LoadResults = false,
          HideQuickAdd = storeOrderEntryModelObj.HideQuickAdd
        };
        context.CallerViewModelGuid = storeOrderEntryModelObj.ViewModelGuid;
        context.MaxRecordsReturn = 20;
        // With no selected line, only the order number and date are carried over; no product,
        // subsystem or line number is set.
        context.OrderNumber = storeOrderEntryModelObj.OrderNumber;
        context.OrderDate = storeOrderEntryModelObj.OrderDate;
        addProductToOrder = GetAddProductToOrder("AddProductToOrderView", true, context);
      }
      return addProductToOrder;
    }

    /// <summary>
    /// Returns the line whose number matches SelectedOrderLineNum, the first one if several match.
    /// Returns null when no model comes back or no line matches.
    /// </summary>
    public LineItem SaveOrderEntryAndLoadLineItemDetails(string vmPath, bool persistState, OrderEntryModel contextData)
    {
      //retrieve modified order entry view model
      var storeOrderEntryModelObj = GetOrderEntryModel(vmPath, contextData);
      LineItem lineItemDetails = null;
      if (storeOrderEntryModelObj != null)
      {
        if (storeOrderEntryModelObj.LineItems.Any(line => line.LineNumber.Equals(contextData.SelectedOrderLineNum)))
        {
          lineItemDetails = storeOrderEntryModelObj.LineItems.First(l => l.LineNumber.Equals(contextData.SelectedOrderLineNum));
        }
      }
      return lineItemDetails;
    }

    /// <summary>
    /// To save or reload line items badge info for order line items
    /// </summary>
    /// <param name="vmPath"></param>
    /// <param name="persistState"></param>
    /// <param name="contextData"></param>
    /// <returns></returns>
    public BadgeMaintenance LoadBadgeMaintenance(string vmPath, bool persistState, BadgeMaintenance contextData)
    {
      // Session key for this view model instance. The loaded order is stored beside it under the
      // same key with an _APIObj suffix.
      var keyName = SessionKey + '.' + contextData.ViewModelGuid;
      BadgeMaintenance context = null;
      OrderMasters orderMasters = null;
      OrderMaster orderMaster = null;
      string orderEntryVmGuid = null;
      // Without persistState nothing is read from session, so a new context is built and the order
      // is fetched on every call.
      if (persistState)
      {
        context = this.State.Session.Get<BadgeMaintenance>(keyName);
        // The stored context's caller guid is kept aside, because that context can be replaced
        // below while the cached order is reused.
        orderEntryVmGuid = context != null ? context.CallerViewModelGuid : null;
        orderMasters = this.State.Session.Get<OrderMasters>(keyName + "_APIObj");
        if (orderMasters != null && orderMasters.Count > 0)
        {
          orderMaster = orderMasters[0] as OrderMaster;
        }
      }
      // A new context is built when either the stored context or the stored order is missing. The
      // order is fetched only when it was not in session, filtered by the incoming OrderNumber,
      // and the first master found is used.
      if ((context == null) || (orderMasters == null))
      {
        context = new BadgeMaintenance();
        if (orderMasters == null)
        {
          orderMasters = Global.GetCollection(new BusinessContext(contextData.UserID, contextData.ORGID, contextData.ORGUNITID), NamespaceEnum.OrderInfo, "OrderMasters") as OrderMasters;
          orderMasters.Filter.Add("OrderNumber", contextData.OrderNumber);
          orderMasters.Fill();
        }
        if (orderMasters != null && orderMasters.Count > 0)
        {
          orderMaster = orderMasters[0] as OrderMaster;
        }
        //First to invoke must have orderLine or Order number as input to this function        
        context.ViewModelGuid = contextData.ViewModelGuid;
        // An incoming caller guid wins; when it is null, the guid from the stored context is
        // reused.
        context.CallerViewModelGuid = contextData.CallerViewModelGuid==null? orderEntryVmGuid: contextData.CallerViewModelGuid;
        context.OrderNumber = orderMaster.OrderNumber;
        context.OrderDate = orderMaster.OrderDate;
        context.OrderLineNumber = contextData.OrderLineNumber;
      }
      // The line is looked up by the incoming OrderLineNumber, not the one held in a stored
      // context, so every call must pass it. The first matching detail is used.
      var orderDetail = orderMaster.Details.Expand().Where(line => ((Milerel.API.Generated.OrderInfo.OrderDetail)line).OrderLineNumber == contextData.OrderLineNumber).FirstOrDefault() as Milerel.API.Generated.OrderInfo.OrderDetail;
      context.ProductName = orderDetail.Product.LongName;
      // A context kept from an earlier load of this page is listed afresh, not added to.
      context.BadgeDescriptionResults.Clear();
      context.BadgeSearchResults.Clear();
        // The requested line is added first, then the other meeting lines tied to it.
        AddingBadgeInfo(orderDetail, context);
        //find all applicable child order lines for the given orderdetail to display badge info
        //first check if event orderline 
        var masterOrderDetails = orderMaster.Details.Expand().Where(line => ((Milerel.API.Generated.OrderInfo.OrderDetail)line).Subsystem == "MTG");
        foreach (Milerel.API.Generated.OrderInfo.OrderDetail item in masterOrderDetails)
        {
          if (item.OrderLineNumber.Equals(contextData.OrderLineNumber))
          {
            continue; //already bound the top level meeting order-line
          }
          if (!item.ParentProduct.Equals(orderDetail.ParentProduct))
          {
            continue; //meeting order-line that does not correspond to the passed order-line
          }
          if (item.LineStatusCode == "C")
          {
            continue; //cancelled meeting order-line
          }
          if (item.TotalFreeBadges == 0 && item.TotalPaidBadges == 0)
          {
            continue; //no free or no paid badges
          }
          AddingBadgeInfo(item, context);
        };
      context.VmPath = "BadgeMaintenanceView";
      // Both the context and the loaded order are written back, so the next call with the same
      // guid reuses the order without fetching it again.
      if (persistState)
      {
        this.State.Session.Set<BadgeMaintenance>(keyName, context);
        this.State.Session.Set<OrderMasters>(keyName + "_APIObj", orderMasters);
      }
      return context;
    }
    #endregion

  }
}
