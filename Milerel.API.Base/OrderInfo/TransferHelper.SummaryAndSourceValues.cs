/*
 * Computes the money figures for moving an order line to another order, and copies values from the
 * source lines onto the target order's lines. ComputeInitialSummaryAmounts uses
 * GetRecognizedServiceAmount, which adds up ActualRecognizedRevenue and ActualTaxRecognized over
 * the requested line and its related lines, each scaled by FractionOfService. From that it splits
 * the amount paid less refunded into a credit to carry over or a balance still owed.
 * ComputeNewOrderSummaryAmounts then reads the CreditToTransfer and write-off left in
 * TransferProcessInfo. The other members set fulfill statuses, attendance flags, begin dates,
 * discounts and market codes, picking the new or the existing target order from
 * TransferInput.IsTransferToNewOrderRequested. All of them share state through
 * TransferProcessInfo, TransferInput and the requested and transferred detail properties of the
 * partial class.
 */
using System;
using System.Data;
using System.Linq;
using Milerel.API.Core;
using Milerel.API.Generated.AccountingInfo;
using Milerel.API.Generated.OrderInfo;
using TIMSS.Common;
using TIMSS.Enumerations;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Generated.MarketingInfo;
using Milerel.Logging;

namespace Milerel.API.Base.OrderInfo
{
    public partial class TransferHelper
    {
        /// <summary>
        /// Fills TransferProcessInfo with three figures: RecognizedService (what should count as
        /// used, given FractionOfService), ActualRecognizedService (what the original order's lines
        /// have recognized) and, from OriginalPaidLessRefunded, either CreditToTransfer or
        /// RemainingOrderBalance.
        /// </summary>
        protected void ComputeInitialSummaryAmounts(bool IsBeforeEdits)
        {

            TransferProcessInfo.TotalWriteoffAmount = decimal.Zero;
            TransferProcessInfo.ActualRecognizedService = decimal.Zero;
            // The write-off and paid-less-refunded totals are taken as the caller supplied them in
            // TransferInput; they are not recomputed here.
            TransferProcessInfo.TotalWriteoffAmount = TransferInput.TotalWriteoffAmount;
            TransferProcessInfo.OriginalPaidLessRefunded = TransferInput.OriginalPaidLessRefunded;
            TransferProcessInfo.RecognizedService = decimal.Zero;
            // For "MTG" lines RecognizedService stays zero. This check ignores case, while
            // GetRecognizedServiceAmount compares "MTG" exactly.
            if (!TransferRequestedDetail.Subsystem.Equals("MTG", StringComparison.InvariantCultureIgnoreCase))
            {
                TransferProcessInfo.RecognizedService = GetRecognizedServiceAmount();
                // A negative result is floored at zero, so it can never raise the credit computed
                // below. For example, a computed -5 becomes 0.
                if (TransferProcessInfo.RecognizedService < 0) TransferProcessInfo.RecognizedService = 0;
            }
            foreach (OrderDetail oDetail in OriginalOrderMaster.Details)
            {
                // Local copy of the loop variable, captured by the query lambdas below.
                var oDetailLocal = oDetail;

                // Lines with recognition status "C" count their whole ActualTotalAmount. Other
                // lines count only the matching amounts posted against them in transactions.
                if (Utilities.StringsEqual(oDetail.RecognitionStatusCode, "C"))
                {
                    TransferProcessInfo.ActualRecognizedService += oDetailLocal.ActualTotalAmount;
                }
                else
                {
                    // Keeps the transactions of type "7" that belong to this order and line, pairs
                    // each one with its own details (matching ARTransactionNumber) whose function
                    // code is "DEFREV", and converts each BaseAmount by that transaction's Xrate.
                    // Each amount is rounded in the transaction's currency before the sum, so
                    // rounding happens per detail. For example, a BaseAmount of 100 at an Xrate of
                    // 1.25 adds 125.
                    TransferProcessInfo.ActualRecognizedService += (from oTxn in oDetail.OrderLineTransactions.Cast<ARTransaction>()
                                                                    where oDetailLocal.OrderNumber == oTxn.OrderNumber
                                                                       && oDetailLocal.OrderLineNumber == oTxn.OrderLineNumber
                                                                       && Utilities.StringsEqual(oTxn.TransactionTypeCode, "7")
                                                                    from oTxnDetail in oTxn.Details.Cast<ARTransactionDetail>()
                                                                    select new { oTxn, oTxnDetail })
                                                                    .Where(a => (a.oTxnDetail.ARTransactionNumber == a.oTxn.ARTransactionNumber)
                                                                             && Utilities.StringsEqual(a.oTxnDetail.TransactionFunctionCode, "DEFREV"))
                                                                    .Select(a => Currency.Round(a.oTxnDetail.BaseAmount * a.oTxn.Xrate, a.oTxn.ActualCurrencyCode))
                                                                    .Sum();
                }
            }
            // RemainingRecognizedService is Recognized minus Actual, floored at zero. For example,
            // 300 and 120 give 180, while 100 and 120 give 0.
            if (TransferProcessInfo.RecognizedService >= TransferProcessInfo.ActualRecognizedService)
            {
                TransferProcessInfo.RemainingRecognizedService = TransferProcessInfo.RecognizedService - TransferProcessInfo.ActualRecognizedService;
            }
            else
            {
                TransferProcessInfo.RemainingRecognizedService = 0;
            }
            // The part of the write-off charged to the used service (FractionOfService times the
            // write-off) is added to the recognized amount before it is compared with what was
            // paid. Example: paid 500, recognized 300, fraction 0.5, write-off 100 gives 350 ≤
            // 500, so the credit is 150 and the balance 0. With paid 200 the credit is 0 and the
            // balance is 300 − 200 + 50 = 150.
            if (TransferProcessInfo.RecognizedService + FractionOfService * TransferProcessInfo.TotalWriteoffAmount <= TransferProcessInfo.OriginalPaidLessRefunded)
            {
                TransferProcessInfo.CreditToTransfer = TransferProcessInfo.OriginalPaidLessRefunded - TransferProcessInfo.RecognizedService - FractionOfService * TransferProcessInfo.TotalWriteoffAmount;
                TransferProcessInfo.RemainingOrderBalance = 0;
            }
            else
            {
                TransferProcessInfo.CreditToTransfer = 0;
                TransferProcessInfo.RemainingOrderBalance = TransferProcessInfo.RecognizedService - TransferProcessInfo.OriginalPaidLessRefunded + FractionOfService * TransferProcessInfo.TotalWriteoffAmount;
            }
        }
        /// <summary>
        /// Treats ActualTaxAmount as a per-unit figure, since it is multiplied by the quantity, and
        /// scales it by FractionOfService. For example, tax 2.00, quantity 3 and fraction 0.25 give
        /// 1.50, rounded in the line's currency.
        /// </summary>
        protected decimal ActualTaxRecognized(OrderDetail detailLine)
        {
            return Currency.Round(detailLine.ActualTaxAmount * detailLine.OrderQuantity * FractionOfService, detailLine.CurrencyCode);
        }
        /// <summary>
        /// Pro-rates each price part of the line by FractionOfService and rounds each part on its
        /// own. Net revenue is then price plus adjustment plus shipping, minus the unit discount,
        /// agency discount and coupon. Unit discounts are multiplied by quantity; the coupon and
        /// shipping are treated as whole-line amounts.
        /// </summary>
        protected decimal ActualRecognizedRevenue(OrderDetail detailLine)
        {
            decimal unitDiscountAmount = decimal.Zero;
            decimal agencyDiscountAmount = decimal.Zero;
            decimal couponAmount = decimal.Zero;
            decimal shipAmount = decimal.Zero;
            decimal unitPriceAmount = decimal.Zero;
            decimal newRevenue = decimal.Zero;
            decimal scheduledTotal = decimal.Zero;

            unitDiscountAmount = Currency.Round(detailLine.ActualUnitDiscount * detailLine.OrderQuantity * FractionOfService, detailLine.CurrencyCode);
            agencyDiscountAmount = Currency.Round(detailLine.ActualAgencyUnitDiscount * detailLine.OrderQuantity * FractionOfService, detailLine.CurrencyCode);
            couponAmount = Currency.Round(detailLine.ActualCouponAmount * FractionOfService, detailLine.CurrencyCode);
            shipAmount = Currency.Round(detailLine.ActualShipAmount * FractionOfService, detailLine.CurrencyCode);
            // The adjustment is added after price times quantity, so it is a whole-line amount,
            // and the fraction is applied to the sum once.
            unitPriceAmount = Currency.Round(FractionOfService * (detailLine.ActualUnitPrice * detailLine.OrderQuantity + detailLine.ActualAdjustment), detailLine.CurrencyCode);


            // Example: price 100, quantity 2, fraction 0.5 gives 100; shipping 10 gives 5; unit
            // discount 5 gives 5; coupon 4 gives 2. Revenue is 100 + 5 − 5 − 0 − 2 = 98.
            newRevenue = unitPriceAmount + shipAmount - unitDiscountAmount - agencyDiscountAmount - couponAmount;

            // When the line has payment schedules, the due amounts are added in order. The loop
            // stops at the first running total that rounds, at one decimal, to the computed
            // revenue, meaning they differ by about five hundredths or less.
            if (detailLine.PaymentSchedules.Expand().Count > 0)
            {
                //Calc for Scheduled Payment

                for (int psIdx = 0; psIdx <= detailLine.PaymentSchedules.Expand().Count - 1; psIdx++)
                {
                    scheduledTotal = scheduledTotal + detailLine.PaymentSchedules[psIdx].ActualDueAmount;

                    if (Math.Round(scheduledTotal - newRevenue, 1) == 0)
                    {
                        break;
                    }
                }
                // If some run of installments matched, revenue takes their exact total. For
                // example, 49.01 + 49.01 = 98.02 against 98 gives a difference of 0.02, which
                // rounds to 0, so 98.02 is returned. If no total matched, the computed revenue
                // stands.
                if (Math.Round(scheduledTotal - newRevenue, 1) == 0)
                {
                    newRevenue = scheduledTotal;
                }

            }
            return newRevenue;
        }
        /// <summary>
        /// Adds up the paid-less-refund amount of each source-order line that is the requested line
        /// or is related to it, is in the Modified state, and either has a TransferToOrder or
        /// belongs to a transfer that changes the product. The total is stored in
        /// TotalPaidLessRefund and also returned.
        /// </summary>
        private decimal GetPaidLessRefundAmount()
        {
            TransferProcessInfo.TotalPaidLessRefund = decimal.Zero;
            var sourceOrder = TransferRequestedDetail.OrderMaster;
            foreach (OrderDetail dLine in sourceOrder.Details.Expand())
            {
                var tmpDetailLine = (OrderDetail)dLine;
                if ((tmpDetailLine.TransferToOrder.Length > 0 || TransferredNewOrderDetail.ProductId != TransferRequestedDetail.ProductId)
                    && tmpDetailLine.ObjectState == BusinessObjectState.Modified
                    && (tmpDetailLine.RelatedLineNumber == TransferRequestedDetail.OrderLineNumber || tmpDetailLine.OrderLineNumber == TransferRequestedDetail.OrderLineNumber))
                {
                    TransferProcessInfo.TotalPaidLessRefund += GetActualPaidLessRefund(dLine.OrderLineNumber);
                }
            }
            return TransferProcessInfo.TotalPaidLessRefund;
        }
        /// <summary>
        /// Adds the ActualAmount of every source-order transaction of type "1", "2" or "3" posted
        /// to the given line number, then flips the sign. For example, amounts of -150 and 20 add
        /// to -130, and 130 is returned. A line with no such transactions gives 0.
        /// </summary>
        protected decimal GetActualPaidLessRefund(int OrderLineNumber)
        {
            var sourceOrder = TransferRequestedDetail.OrderMaster;
            decimal detailPaidLessRefund = 0;
            foreach (ARTransaction txn in sourceOrder.Transactions.Expand())
            {
                if (txn.TransactionTypeCode == "1" || txn.TransactionTypeCode == "2" || txn.TransactionTypeCode == "3")
                {
                    if (OrderLineNumber == txn.OrderLineNumber)
                    {
                        detailPaidLessRefund += txn.ActualAmount;
                    }
                }
            }
            detailPaidLessRefund = -1 * detailPaidLessRefund;
            return detailPaidLessRefund;
        }
        /// <summary>
        /// Resets both totals, then sums revenue and tax over the original order's lines that are
        /// the requested line or are related to it. Both totals are kept in TransferProcessInfo,
        /// and their sum is returned.
        /// </summary>
        protected decimal GetRecognizedServiceAmount()
        {
            // Compared exactly here, case-sensitive, unlike the caller's check.
            if (TransferRequestedDetail.Subsystem == "MTG") return decimal.Zero;
            TransferProcessInfo.TotalActualRecognizedRevenue = decimal.Zero;
            TransferProcessInfo.TotalActualTaxRecognized = decimal.Zero;
            foreach (OrderDetail detailLine in OriginalOrderMaster.Details.Expand())
            {
                if (detailLine.RelatedLineNumber == TransferRequestedDetail.OrderLineNumber || detailLine.OrderLineNumber == TransferRequestedDetail.OrderLineNumber)
                {
                    TransferProcessInfo.TotalActualRecognizedRevenue += ActualRecognizedRevenue(detailLine);
                    TransferProcessInfo.TotalActualTaxRecognized += ActualTaxRecognized(detailLine);
                }
            }
            return TransferProcessInfo.TotalActualRecognizedRevenue + TransferProcessInfo.TotalActualTaxRecognized;
        }
        /// <summary>
        /// NewProductTotal counts only target lines whose data row is in the Added state, so lines
        /// already on an existing target order are left out. NewOrderBalance then charges the rest
        /// of the write-off, (1 − FractionOfService) times the write-off, to the new order.
        /// Example: total 400, credit 150, fraction 0.5, write-off 100 gives 400 − 150 + 50 = 300.
        /// </summary>
        protected void ComputeNewOrderSummaryAmounts()
        {
            decimal newtotalAmount = decimal.Zero;
            var targetOrder = TransferInput.IsTransferToNewOrderRequested ? TransferredNewOrderMaster : TransferredExistingOrderMaster;
            for (int idx = 0; idx <= targetOrder.Details.Count - 1; idx++)
            {
                var sourceOrderDetail = targetOrder.Details[idx];
                if (sourceOrderDetail.SourceRow.RowState == DataRowState.Added)
                {
                    newtotalAmount += sourceOrderDetail.ActualTotalAmount;
                }
            }
            TransferProcessInfo.NewProductTotal = newtotalAmount;
            // CreditTransferred is taken from CreditToTransfer only when both orders use the same
            // exchange rate. Otherwise the balance below uses whatever CreditTransferred already
            // holds.
            if (OriginalOrderMaster.Xrate == targetOrder.Xrate)
            {
                TransferProcessInfo.CreditTransferred = TransferProcessInfo.CreditToTransfer;
            }
            TransferProcessInfo.NewOrderBalance = TransferProcessInfo.NewProductTotal - TransferProcessInfo.CreditTransferred + (1 - FractionOfService) * TransferProcessInfo.TotalWriteoffAmount;
        }

        /// <summary>
        /// Marks the requested line "X". When NewProductId is zero, it also marks each sub-product
        /// line selected for transfer. Then it marks qualifying child lines of the requested line.
        /// </summary>
        protected void SetSourceOrderFulfillStatus()
        {
            TransferRequestedDetail.FulfillStatusCode = "X";
            var sourceOrder = TransferRequestedDetail.OrderMaster;

            if (TransferInput.NewProductId == 0)
            {
                // In case of Consortiums, we need to make sure we check at child line level if all lines are selected for transfer.
                if (TransferInput.SubProductListForTransfer != null)
                {
                    foreach (var transferredSubProductLine in TransferInput.SubProductListForTransfer)
                    {
                        if (transferredSubProductLine.SelectedForTransfer)
                        {
                            // Sub-lines are looked up by their TransferredFromOrderLineNumber; a
                            // number with no matching line is skipped.
                            var oSubDetail = sourceOrder.Details.Expand().Find(a => a.OrderLineNumber == transferredSubProductLine.TransferredFromOrderLineNumber);
                            if (oSubDetail != null)
                                oSubDetail.FulfillStatusCode = "X";
                        }
                    }
                }
            }

            for (int idx = 0; idx <= sourceOrder.Details.Count - 1; idx++)
            {
                var orderDetailLocal = (OrderDetail)sourceOrder.Details[idx];
                // Only child lines that point to the requested line, are not that line, did not
                // themselves come from a transfer (empty TransferFromOrder), and are "MBR", "MTG"
                // or "SUB".
                if (orderDetailLocal.RelatedLineNumber == TransferRequestedDetail.OrderLineNumber && 
                                    orderDetailLocal.OrderLineNumber != TransferRequestedDetail.OrderLineNumber && 
                                    orderDetailLocal.TransferFromOrder.Length == 0
                    && Utilities.StringInArr(orderDetailLocal.Subsystem, new string[] { "MBR", "MTG", "SUB" }))
                {
                    // An "IC" child is marked only if a new target line with the same product came
                    // from a transfer.
                    if (orderDetailLocal.LineTypeCode == "IC" && IsSubLineTransferred(orderDetailLocal))
                    {
                        orderDetailLocal.FulfillStatusCode = "X";
                    }
                    // An "IP" child is marked only when the requested line is an "MBR" line.
                    if (orderDetailLocal.LineTypeCode == "IP" && TransferRequestedDetail.Subsystem == "MBR")
                    {
                        orderDetailLocal.FulfillStatusCode = "X";   //X for Transferred
                    }
                }
            }
        }

        /// <summary>
        /// Returns true when any new target line is an "IC" line with the same ProductId and a
        /// non-empty TransferFromOrder. The loop keeps scanning after a match, which does not
        /// change the result. An empty list gives false.
        /// </summary>
        protected bool IsSubLineTransferred(OrderDetail oDetail)
        {
            bool isLineTransferred = false;
            for (int x = 0; x <= TransferredNewOrderDetails.Count - 1; x++)
            {
                var newLine = (OrderDetail)TransferredNewOrderDetails[x];
                if (oDetail.LineTypeCode == "IC" && newLine.LineTypeCode == "IC" && oDetail.ProductId == newLine.ProductId && newLine.TransferFromOrder.Length > 0)
                {
                    isLineTransferred = true;
                }
            }
            return isLineTransferred;
        }

        /// <summary>
        /// Only lines added to the target order are touched. With the reset requested, each takes
        /// its own CycleBeginDate. Otherwise it inherits the source line's InitialBeginDate and its
        /// original order number and line, so the link back to that original order line carries
        /// over.
        /// </summary>
        protected void SetInitialBeginDateForTargetOrder()
        {
            var targetOrder = TransferInput.IsTransferToNewOrderRequested ? TransferredNewOrderMaster : TransferredExistingOrderMaster;

            for (int idx = targetOrder.Details.Count - 1; idx >= 0; idx += -1)
            {
                var orderDetailLocal = targetOrder.Details[idx];
                if (orderDetailLocal.ObjectState == BusinessObjectState.Added)
                {
                    if (TransferInput.IsInitialStartDateResetRequested)
                    {
                        orderDetailLocal.InitialBeginDate = orderDetailLocal.CycleBeginDate;
                    }
                    else
                    {
                        orderDetailLocal.InitialBeginDate = TransferRequestedDetail.InitialBeginDate;
                        orderDetailLocal.OriginalOrderNumber = TransferRequestedDetail.OriginalOrderNumber;
                        orderDetailLocal.OriginalOrderLineNumber = TransferRequestedDetail.OriginalOrderLineNumber;
                    }
                }
            }
        }

        /// <summary>
        /// Cache filled on first use by SourceDiscount.
        /// </summary>
        public ProductDiscounts SourceDiscounts { get; set; }

        /// <summary>
        /// Loads the discounts for the source line's ProductDiscountId and organization once, then
        /// reuses them, so the result reflects the id seen at the first read. Returns the first
        /// entry, or null when nothing was loaded or found.
        /// </summary>
        public ProductDiscount SourceDiscount
        {
            get
            {
                if (TransferRequestedDetail != null && TransferRequestedDetail.ProductDiscountId.Length > 0)
                {
                    if (SourceDiscounts == null)
                    {
                        SourceDiscounts = (ProductDiscounts)Global.GetCollection(Context, NamespaceEnum.ProductInfo, "ProductDiscounts");
                        SourceDiscounts.Fill(TransferRequestedDetail.ProductDiscountId, TransferRequestedDetail.OrganizationId, TransferRequestedDetail.OrganizationUnitId);
                    }
                }
                return (SourceDiscounts != null && SourceDiscounts.Count > 0) ? SourceDiscounts[0] : null;
            }
        }

        /// <summary>
        /// Returns true straight away when moving to a new order whose own market code is set and
        /// active. Otherwise the source line needs an active market code that differs from the
        /// target's, case-insensitively. That code is then accepted if its master has no details,
        /// or if a detail matches some target line's subsystem and product code.
        /// </summary>
        public virtual bool CanCopyMarketCode()
        {
            MarketingMarketMaster marketMaster = null;
            int i = default(int);
            var targetOrder = TransferInput.IsTransferToNewOrderRequested ? TransferredNewOrderMaster : TransferredExistingOrderMaster;

            bool retVal = TransferInput.IsTransferToNewOrderRequested && !string.IsNullOrEmpty(targetOrder.MarketCode) && targetOrder.MarketCodeInfo != null && targetOrder.MarketCodeInfo.ActiveFlag;
            if (!retVal && !string.IsNullOrEmpty(TransferRequestedDetail.MarketCode) && !TransferRequestedDetail.MarketCode.Equals(targetOrder.MarketCode, StringComparison.InvariantCultureIgnoreCase) && TransferRequestedDetail.MarketCodeInfo != null && TransferRequestedDetail.MarketCodeInfo.ActiveFlag)
            {
                marketMaster = TransferRequestedDetail.MarketCodeInfo;
                //Check if the Market Code is still valid or not. Only if it is valid, copy it.
                if (!marketMaster.ActiveFlag)
                    retVal = false;
                else if (marketMaster.Details.Count == 0)
                    retVal = true;
                else
                {
                    foreach (MarketingMarketDetail oMktDetail in marketMaster.Details)
                    {
                        for (i = 0; i <= targetOrder.Details.Count - 1; i++)
                        {
                            var orderDetail = targetOrder.Details[i];
                            // A market detail with an empty ProductCode matches any product within
                            // the same subsystem; all comparisons ignore case.
                            if (String.Equals(oMktDetail.Subsystem, orderDetail.Subsystem, StringComparison.InvariantCultureIgnoreCase) && (String.IsNullOrEmpty(oMktDetail.ProductCode) || oMktDetail.ProductCode.Equals(orderDetail.ProductCode, StringComparison.InvariantCultureIgnoreCase)))
                            {
                                retVal = true;
                                break;
                            }
                        }
                        if (retVal)
                            break;
                    }
                }
            }
            return retVal;
        }

        /// <summary>
        /// For each line added to the target, it copies the source's manual discount id when a
        /// discount transfer is requested. When no transfer is requested, it clears a discount id
        /// equal to the source's. It returns false at the first SetProductDiscountId that fails,
        /// and lines already handled keep their changes.
        /// </summary>
        protected bool CopyDiscount()
        {
            var targetOrder = TransferInput.IsTransferToNewOrderRequested ? TransferredNewOrderMaster : TransferredExistingOrderMaster;

            for (int idx = targetOrder.Details.Count - 1; idx >= 0; idx += -1)
            {
                var orderDetailLocal = targetOrder.Details[idx];
                if (orderDetailLocal.ObjectState == BusinessObjectState.Added)
                {
                    //"Discount Code" check box is checked & we have discount code on source order (existing 
                    //      OR ALready Copied part) & Manual flag is "Y".
                    if (TransferInput.IsTransferDiscount && !string.IsNullOrWhiteSpace(TransferRequestedDetail.ProductDiscountId) && SourceDiscount != null && SourceDiscount.ManualFlag)
                    {
                        if (!orderDetailLocal.SetProductDiscountId(TransferRequestedDetail.ProductDiscountId))
                            return false;
                    }
                    else if (!TransferInput.IsTransferDiscount && !String.IsNullOrEmpty(orderDetailLocal.ProductDiscountId) && orderDetailLocal.ProductDiscountId.Equals(TransferRequestedDetail.ProductDiscountId, StringComparison.InvariantCultureIgnoreCase) && SourceDiscount != null && SourceDiscount.ManualFlag)
                    {
                        if (!orderDetailLocal.SetProductDiscountId(string.Empty))
                            return false;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Returns false when there is no discount id. If the discount cannot be loaded
        /// (SourceDiscount is null), it stays true. Otherwise the discount must be active and
        /// manual, its begin date must be on or before the server date, and its end date must be
        /// unset (DateTime.MinValue) or not yet passed.
        /// </summary>
        protected virtual bool CanCopyDiscount()
        {
            //"If Discount code isn't null 
            // and is Manual, Active and
            // and is Effective (Effective Begin Date is in past or present)
            bool canCopy = !string.IsNullOrEmpty(TransferRequestedDetail.ProductDiscountId);
            if (canCopy)
            {
                if (SourceDiscount != null)
                {
                    canCopy = (SourceDiscount.ActiveFlag
                               && SourceDiscount.ManualFlag
                               && SourceDiscount.EffectiveBeginDate <= Global.App.ServerDateTime.Date
                               && (SourceDiscount.EffectiveEndDate == DateTime.MinValue
                                   || SourceDiscount.EffectiveEndDate >= Global.App.ServerDateTime.Date));
                }
            }

            return canCopy;
        }

        /// <summary>
        /// The header market code is handled only when the target order is newly Added: it is
        /// cleared, then set from the original order's header when requested. The transferred
        /// line's market code is then set from the requested source line, or cleared. Returns true
        /// if any set succeeded.
        /// </summary>
        protected bool CopyMarketCode()
        {
            bool isMarketCodeAssigned = false;
            var targetOrder = TransferInput.IsTransferToNewOrderRequested ? TransferredNewOrderMaster : TransferredExistingOrderMaster;
            if (targetOrder.ObjectState == BusinessObjectState.Added)
            {
                targetOrder.MarketCode = string.Empty;
                if (TransferInput.IsTransferMarketCode)
                {
                    // OrderCalculationsRequired is turned on only while the code is applied and
                    // detail amounts are recomputed, then turned off again.
                    targetOrder.OrderCalculationsRequired = true;
                    if (targetOrder.SetMarketCode(OriginalOrderMaster.MarketCode))
                    {
                        targetOrder.ComputeAmountForDetails();
                        isMarketCodeAssigned = true;
                    }
                    targetOrder.OrderCalculationsRequired = false;
                }
                else
                {
                    if (!String.IsNullOrEmpty(targetOrder.MarketCode))
                    {
                        targetOrder.OrderCalculationsRequired = true;
                        if (targetOrder.SetMarketCode(String.Empty))
                        {
                            targetOrder.ComputeAmountForDetails();
                            isMarketCodeAssigned = true;
                        }
                        targetOrder.OrderCalculationsRequired = false;
                    }
                }
            }
            if (TransferInput.IsTransferMarketCode)
            {
                // The line looked up is the one matching TransferredNewOrderDetail's line number.
                // It takes the source line's code, not the original order header's.
                var oDetailMarket = (OrderDetail)targetOrder.Details.Find(delegate (Milerel.API.Generated.OrderInfo.OrderDetail x) { return x.OrderLineNumber == TransferredNewOrderDetail.OrderLineNumber; });
                if (oDetailMarket.SetMarketCode(TransferRequestedDetail.MarketCode))
                {
                    targetOrder.OrderCalculationsRequired = true;
                    targetOrder.ComputeAmountForDetails();
                    targetOrder.OrderCalculationsRequired = false;
                    isMarketCodeAssigned = true;
                }
            }
            else
            {
                var oDetailMarket = (OrderDetail)targetOrder.Details.Find(delegate (Milerel.API.Generated.OrderInfo.OrderDetail x) { return x.OrderLineNumber == TransferredNewOrderDetail.OrderLineNumber; });
                if (!String.IsNullOrEmpty(oDetailMarket.MarketCode))
                {
                    targetOrder.OrderCalculationsRequired = true;
                    if (oDetailMarket.SetMarketCode(String.Empty))
                    {
                        targetOrder.ComputeAmountForDetails();
                        isMarketCodeAssigned = true;
                    }
                    targetOrder.OrderCalculationsRequired = false;
                }
            }
            return isMarketCodeAssigned;
        }

        /// <summary>
        /// Clears the attendance flag on source "MTG" lines of product type "M" or "S". Sets it on
        /// target "MTG" lines of those types that are related to the transferred line and have line
        /// status "A".
        /// </summary>
        private void SetAttendanceFlagForMeetings()
        {
            for (int i = 0; i <= TransferRequestedDetails.Count - 1; i++)
            {
                var orderDetailFrom = TransferRequestedDetails[i];
                if (orderDetailFrom.Subsystem == "MTG" && (orderDetailFrom.ProductTypeCode == "M" || orderDetailFrom.ProductTypeCode == "S"))
                {
                    orderDetailFrom.AttendanceFlag = false;
                }
            }

            for (int i = 0; i <= TransferredNewOrderDetails.Count - 1; i++)
            {
                var orderDetailTo = TransferredNewOrderDetails[i];
                if (orderDetailTo.RelatedLineNumber == TransferredNewOrderDetail.OrderLineNumber && orderDetailTo.Subsystem == "MTG"  && (orderDetailTo.ProductTypeCode == "M" || orderDetailTo.ProductTypeCode == "S") && orderDetailTo.LineStatusCode == "A")
                {
                    orderDetailTo.AttendanceFlag = true;
                }
            }
        }

        /// <summary>
        /// Runs in this order: attendance flags, then pairing each requested line with its target
        /// line to copy quantity, status, descriptions and currency before UpdateAmounts, then
        /// updating unpaired secondary lines. Component dates are copied last, and only when
        /// NewProductId is zero.
        /// </summary>
        private void ComputeTransferValuesForOrderLines()
        {
            OrderDetail detailLineFrom = null;
            OrderDetail detailLineTo = null;
            SetAttendanceFlagForMeetings();

            for (int i = 0; i <= TransferRequestedDetails.Count - 1; i++)
            {
                detailLineFrom = (OrderDetail)TransferRequestedDetails[i];
                // The match uses the source line's TransferToOrder and TransferToOrderLineNumber.
                // Because the predicate also requires the source line not to be "IC", "IC" source
                // lines never find a target here.
                detailLineTo = (OrderDetail)TransferredNewOrderDetails.Find(delegate (Milerel.API.Generated.OrderInfo.OrderDetail x) { return x.OrderLineNumber == detailLineFrom.TransferToOrderLineNumber && x.OrderNumber == detailLineFrom.TransferToOrder && detailLineFrom.LineTypeCode != "IC"; });
                if (detailLineTo != null)
                {
                    if (detailLineTo.OrderQuantity != detailLineFrom.OrderQuantity)
                    {
                        detailLineTo.OrderQuantity = detailLineFrom.OrderQuantity;
                    }
                    if (detailLineFrom.Subsystem != "MTG")
                    {
                        detailLineTo.RecognitionStatusCode = detailLineFrom.RecognitionStatusCode;
                        // Descriptions are rebuilt as parent product, short name and cycle dates
                        // in dd-MMM-yyyy form. The invariant culture keeps the month abbreviations
                        // the same whatever the thread's culture.
                        detailLineFrom.Description = detailLineFrom.ParentProduct + " - " + detailLineFrom.Product.ShortName + " " + detailLineFrom.CycleBeginDate.ToString("dd-MMM-yyyy", System.Globalization.DateTimeFormatInfo.InvariantInfo) + " To " + detailLineFrom.CycleEndDate.ToString("dd-MMM-yyyy", System.Globalization.DateTimeFormatInfo.InvariantInfo);
                        detailLineTo.Description = detailLineTo.ParentProduct + " - " + detailLineTo.Product.ShortName + " " + detailLineTo.CycleBeginDate.ToString("dd-MMM-yyyy", System.Globalization.DateTimeFormatInfo.InvariantInfo) + " To " + detailLineTo.CycleEndDate.ToString("dd-MMM-yyyy", System.Globalization.DateTimeFormatInfo.InvariantInfo);
                    }
                    // The currency is set before UpdateAmounts runs on the pair.
                    detailLineTo.CurrencyCode = detailLineFrom.CurrencyCode;
                    UpdateAmounts(detailLineFrom, detailLineTo);
                }
            }

            for (int i = 0; i <= TransferRequestedDetails.Count - 1; i++)
            {
                detailLineFrom = (OrderDetail)TransferRequestedDetails[i];
                if (detailLineFrom.OrderLineNumber != TransferRequestedDetail.OrderLineNumber)
                {
                    // Secondary "MBR" or "SUB" source lines that got no target line still get a
                    // new description and an UpdateAmounts call with a null target.
                    if ((detailLineFrom.Subsystem == "MBR" || detailLineFrom.Subsystem == "SUB") && detailLineFrom.TransferToOrderLineNumber == 0)
                    {
                        detailLineFrom.Description = detailLineFrom.ParentProduct + " - " + detailLineFrom.Product.ShortName + " " + detailLineFrom.CycleBeginDate.ToString("dd-MMM-yyyy", System.Globalization.DateTimeFormatInfo.InvariantInfo) + " To " + detailLineFrom.CycleEndDate.ToString("dd-MMM-yyyy", System.Globalization.DateTimeFormatInfo.InvariantInfo);
                        UpdateAmounts(detailLineFrom, null);
                    }
                }
            }

            if (TransferInput.NewProductId == 0)
            {
                PropogateSourceComponentValues();
            }
        }

        /// <summary>
        /// For each requested line, it finds the added target line it points to and copies the
        /// order date and price begin date. For "IC" membership or subscription lines whose source
        /// cycle ends after the transfer date, it also aligns cycle dates and grace date.
        /// </summary>
        private void PropogateSourceComponentValues()
        {
            DateTime cycleBeginDate = default(DateTime);
            OrderDetail detailFrom = null;
            OrderDetail detailTo = null;
            for (int i = 0; i <= TransferRequestedDetails.Count - 1; i++)
            {
                detailFrom = (OrderDetail)TransferRequestedDetails[i];
                detailTo = (OrderDetail)TransferredNewOrderDetails.Find(delegate (Milerel.API.Generated.OrderInfo.OrderDetail x) { return x.OrderLineNumber == detailFrom.TransferToOrderLineNumber && x.OrderNumber == detailFrom.TransferToOrder && x.SourceRow.RowState == DataRowState.Added; });
                if (detailTo != null)
                {
                    detailTo.OrderDate = detailFrom.OrderDate;
                    detailTo.PriceBeginDate = detailFrom.PriceBeginDate;
                    if (detailTo.LineTypeCode == "IC" && (detailTo.Subsystem == "MBR" || detailTo.Subsystem == "SUB") && (detailFrom.CycleEndDate > TransferProcessInfo.TransferDate))
                    {
                        if (detailTo.Subsystem == "MBR")
                        {
                            // "MBR" targets turn off proration, start at the transfer date and end
                            // with the source cycle. This happens only if the source end is not
                            // before the target's current begin date.
                            if (detailFrom.CycleEndDate >= detailTo.CycleBeginDate)
                            {
                                detailTo.IsProrationRequired = false;
                                detailTo.CycleBeginDate = TransferProcessInfo.TransferDate;
                                detailTo.CycleEndDate = detailFrom.CycleEndDate;
                            }
                        }
                        else
                        {
                            // "SUB" targets turn off proration, take the source end date and end
                            // issue, and get their begin date from
                            // GetStartDateForTransferToSubscription.
                            if (detailFrom.CycleEndDate >= detailTo.CycleBeginDate)
                            {
                                detailTo.IsProrationRequired = false;
                                detailTo.CycleEndDate = detailFrom.CycleEndDate;
                                detailTo.EndIssue = detailFrom.EndIssue;
                                cycleBeginDate = GetStartDateForTransferToSubscription(detailTo.BusinessContext, detailTo.ProductId);
                                detailTo.CycleBeginDate = cycleBeginDate;
                            }
                        }
                        // The grace date is copied even when the date checks above did not pass.
                        detailTo.GraceDate = detailFrom.GraceDate;
                    }
                }
            }
        }
        /// <summary>
        /// True only when the new product allows direct price updates and has a price item whose
        /// price is zero.
        /// </summary>
        protected bool IsPriceUpdateRequired()
        {
            return (TransferredNewOrderDetail.Product.DirectPriceUpdateFlag
                && TransferredNewOrderDetail.PriceItem != null
                && TransferredNewOrderDetail.PriceItem.Price == decimal.Zero);
        }
        /// <summary>
        /// True when the requested line's product is a master product and the line is its own
        /// related line, so it heads its group.
        /// </summary>
        protected bool IsMasterProductTransfer()
        {
            return (TransferRequestedDetail != null) && TransferRequestedDetail.Product.MasterProductFlag && TransferRequestedDetail.OrderLineNumber == TransferRequestedDetail.RelatedLineNumber;
        }
        /// <summary>
        /// Sets the line's auto-pay method and pay frequency, clearing the read-only setting on
        /// PayFrequencyCode before the assignments.
        /// </summary>
        private void SetAutoPayMethod(Milerel.API.Generated.OrderInfo.OrderDetail DetailLine, string AutoPayMethodCode, string PayFrequencyCode)
        {
            DetailLine.set_ReadOnly("PayFrequencyCode", false);
            DetailLine.AutoPayMethodCode = AutoPayMethodCode;
            DetailLine.set_ReadOnly("PayFrequencyCode", false);
            DetailLine.PayFrequencyCode = PayFrequencyCode;
        }
    }
}
