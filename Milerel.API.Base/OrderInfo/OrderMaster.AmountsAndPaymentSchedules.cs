/*
 * Extends the generated order master with the money rules for an order: recomputing each line's
 * base and actual amounts, rounding them, and keeping each line's payment schedule in step with
 * its totals. SetBaseTotalAndActualAmounts works through every line, deriving extended and total
 * amounts, converting base amounts by the exchange rate, and possibly activating the line and
 * order status. It then calls RecalculatePaymentSchedule, which uses each line's own schedule
 * methods to rebuild or drop schedules. ValidatePaymentSchedule and IsPaymentScheduleValid check
 * and, within limits, repair those schedules. The file also sums refund and deferred amounts,
 * attaches direct debit or card details to chosen lines, and applies advertising contract changes.
 */
namespace Milerel.API.Base.OrderInfo
{
    using Milerel.API.Generated.OrderInfo;
    using TIMSS = global::TIMSS;
    using global::Milerel.API.Core;
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Data;
    using System.Linq;
    using global::TIMSS.Common;
    using global::TIMSS.Enumerations;
    using global::TIMSS.Enumerations.OrderInfo;
    using global::Milerel.API.Core.Validation;
    using System.Xml.Serialization;
    using global::TIMSS.SqlObjects;
    
    #region Base Class Definition
    /// <summary>
    /// A Business object that represents the ORDER_MASTER table.
    /// </summary>
	public partial class OrderMaster : Milerel.API.Generated.OrderInfo.OrderMaster
	{
        /// <summary>
        /// This method is required to be called after altering line, the line data, 
        /// or after updating any other data that drives the calculation of the order.
        /// </summary>
        /// <remarks>
        /// This method forces all order calculations to occur. 
        /// If calculations are not successful the order may not save.
        /// </remarks>
		public virtual void SetBaseTotalAndActualAmounts()
		{
            // The rule is a local value set just above the loop, so the block that converts base
            // amounts into actual amounts is entered for every line.
            TIMSS.Enumerations.OrderInfo.PriceCalculationRule priceCalcRule = TIMSS.Enumerations.OrderInfo.PriceCalculationRule.RECALCULATE_ACTUAL_BY_CURRENT_RATE;

            // Each line is handled on its own; nothing computed for one line feeds into another
            // until the payment schedule pass after the loop.
            for (int i = 0; i <= this.Details.Count - 1; i++)
            {
                // Example: unit price 10, unit discount 1, agency discount 0.5, quantity 4, coupon
                // 2 gives (10 - 1 - 0.5) * 4 - 2 = 32. The coupon comes off once per line, not
                // once per unit.
                this.Details[i].BaseExtendedAmount = (this.Details[i].BaseUnitPrice - this.Details[i].BaseUnitDiscount - this.Details[i].AgencyUnitDiscount) * this.Details[i].OrderQuantity - this.Details[i].BaseCouponAmount;

                // Continuing the example, extended 32 plus tax 3 and shipping 5, with no
                // adjustment, space credit, trade for service or cancellation, gives a base total
                // of 40. Credits are subtracted and charges added.
                this.Details[i].BaseTotalAmount = this.Details[i].BaseExtendedAmount + this.Details[i].BaseAdjustment - this.Details[i].BaseSpaceCreditAmount - this.Details[i].BaseTradeForServiceAmount + this.Details[i].BaseTaxAmount + this.Details[i].BaseShipAmount + this.Details[i].BaseCancellationAmount;

                if (priceCalcRule == TIMSS.Enumerations.OrderInfo.PriceCalculationRule.RECALCULATE_ACTUAL_BY_CURRENT_RATE)
                {
                    // Each actual amount is the matching base amount times an exchange rate, so
                    // with a rate of 1.25 a base unit price of 10 becomes 12.5 before rounding.
                    // Most fields use the line's rate; the coupon, sales tax and VAT lines use the
                    // order's rate.
                    this.Details[i].ActualUnitPrice = this.Details[i].BaseUnitPrice * this.Details[i].Xrate;
                    this.Details[i].ActualTaxAmount = this.Details[i].BaseTaxAmount * this.Details[i].Xrate;
                    this.Details[i].ActualUnitDiscount = this.Details[i].BaseUnitDiscount * this.Details[i].Xrate;
                    this.Details[i].ActualCouponAmount = this.Details[i].BaseCouponAmount * this.Xrate;
                    this.Details[i].ActualShipAmount = this.Details[i].BaseShipAmount * this.Details[i].Xrate;
                    this.Details[i].ActualShipTaxAmount = this.Details[i].BaseShipTaxAmount * this.Details[i].Xrate;
                    this.Details[i].ActualAgencyUnitDiscount = this.Details[i].AgencyUnitDiscount * this.Details[i].Xrate;
                    this.Details[i].ActualAdjustment = this.Details[i].BaseAdjustment * this.Details[i].Xrate;
                    this.Details[i].ActualSpaceCreditAmount = this.Details[i].BaseSpaceCreditAmount * this.Details[i].Xrate;
                    this.Details[i].ActualTradeForServiceAmount = this.Details[i].BaseTradeForServiceAmount * this.Details[i].Xrate;
                    this.Details[i].ActualCancellationAmount = this.Details[i].BaseCancellationAmount * this.Details[i].Xrate;
                    this.Details[i].ActualSalesTaxAmount = this.Details[i].BaseSalesTaxAmount * this.Xrate;
                    this.Details[i].ActualVatTaxAmount = this.Details[i].BaseVatTaxAmount * this.Xrate;
                }

                // Rounding happens before the actual extended and total amounts are built, so
                // those two are derived from rounded unit price, discount, coupon, tax and
                // shipping values. The extended and total values that this call rounds are
                // replaced by the next two statements.
                RoundAmounts((OrderDetail)this.Details[i]);
                // Same formula as the base extended amount, applied to the converted actual
                // values.
                this.Details[i].ActualExtendedAmount = (this.Details[i].ActualUnitPrice - this.Details[i].ActualUnitDiscount - this.Details[i].ActualAgencyUnitDiscount) * this.Details[i].OrderQuantity - this.Details[i].ActualCouponAmount;

                // Same formula as the base total, applied to the actual values; this is the total
                // that RecalculatePaymentSchedule compares with its preserved original.
                this.Details[i].ActualTotalAmount = this.Details[i].ActualExtendedAmount + this.Details[i].ActualAdjustment - this.Details[i].ActualSpaceCreditAmount - this.Details[i].ActualTradeForServiceAmount + this.Details[i].ActualTaxAmount + this.Details[i].ActualShipAmount + this.Details[i].ActualCancellationAmount;

                // Status promotion is skipped for FND lines of product type CASH or MATCHING_GIFT,
                // for lines with no positive price unless the order is already "A", for zero-price
                // lines whose product allows direct price updates, and for PCK lines. It then
                // needs either a new line with a zero base total or, on an existing order, a line
                // balance of zero or less.
                if (!(Utilities.StringsEqual(this.Details[i].Subsystem, "FND") && Utilities.StringInArr(this.Details[i].ProductTypeCode, "CASH", "MATCHING_GIFT")) && (this.Details[i].BaseUnitPrice > 0 || Utilities.StringsEqual(this.OrderStatusCode, "A")))
                    if (!(this.Details[i].Product.DirectPriceUpdateFlag && (this.Details[i].BaseUnitPrice == 0)))
                        if (!(Utilities.StringsEqual(this.Details[i].Subsystem, "PCK")))
                            if ((this.Details[i].IsNewObjectFlag && this.Details[i].BaseTotalAmount == 0) || (!this.IsNewObjectFlag && this.Details[i].LineBalanceAmount <= 0))
                            {
                                // Only a line that is its own related line, or whose parent line
                                // already has status "A", can be promoted.
                                if (this.Details[i].OrderLineNumber == this.Details[i].RelatedLineNumber
                                    || Utilities.StringsEqual(this.Details[i].ParentDetail.LineStatusCode, "A"))
                                {
                                    // Only lines still in status "P" are moved; the order status
                                    // is set to "A" first even when the line itself stays put.
                                    if (Utilities.StringsEqual(this.Details[i].LineStatusCode, "P"))
                                    {
                                        if (!Utilities.StringsEqual(this.OrderStatusCode, "A"))
                                        {
                                            this.OrderStatusCode = "A";
                                        }
                                                                                // XBT lines of product type BOOTH raise the order
                                                                                // status but keep their own line status of "P".
                                                                                if (!(Utilities.StringsEqual(this.Details[i].Subsystem, "XBT")
                                            && Utilities.StringsEqual(this.Details[i].ProductTypeCode, "BOOTH")))
                                        {
                                            // CanMoveBackToProforma marks that this line reached
                                            // "A" through this automatic step.
                                            this.Details[i].LineStatusCode = "A";
                                            this.Details[i].CanMoveBackToProforma = true;
                                        }
                                    }

                                    // A line that is now "A", belongs to INV, has a product that
                                    // is not inventoried and has no warehouse gets fulfil status
                                    // "P".
                                    if (Utilities.StringsEqual(this.Details[i].LineStatusCode, "A")
                                        && Utilities.StringsEqual(this.Details[i].Subsystem, "INV")
                                        && this.Details[i].Product.InventoryProduct.InventoriedFlag == false
                                        && string.IsNullOrEmpty(this.Details[i].WarehouseId))
                                    {
                                        this.Details[i].FulfillStatusCode = "P";
                                    }
                                }
                            }
            }

            // Schedules are rebuilt once, after every line total is final, because they are
            // checked against the new totals.
            this.RecalculatePaymentSchedule();
		}

		/// <summary>Rounds the amounts.</summary>
		/// <param name="detail">The detail.</param>
        public virtual void RoundAmounts(OrderDetail detail)
        {
            // Base amounts are rounded by the order's base currency, and actual amounts further
            // down by the order's transaction currency, so the two sets may round to different
            // precisions.
            detail.BaseTotalAmount = Currency.Round(detail.BaseTotalAmount, this.BaseCurrency);
            detail.BaseTaxAmount = Currency.Round(detail.BaseTaxAmount, this.BaseCurrency);
            detail.BaseShipTaxAmount = Currency.Round(detail.BaseShipTaxAmount, this.BaseCurrency);
            detail.BaseShipAmount = Currency.Round(detail.BaseShipAmount, this.BaseCurrency);
            detail.BaseUnitPrice = Currency.Round(detail.BaseUnitPrice, this.BaseCurrency);
            detail.BaseUnitPriceTaxable = Currency.Round(detail.BaseUnitPriceTaxable, this.BaseCurrency);
            detail.BaseUnitDiscount = Currency.Round(detail.BaseUnitDiscount, this.BaseCurrency);
            detail.BaseExtendedAmount = Currency.Round(detail.BaseExtendedAmount, this.BaseCurrency);
            detail.BaseAdjustment = Currency.Round(detail.BaseAdjustment, this.BaseCurrency);
            detail.BaseCancellationAmount = Currency.Round(detail.BaseCancellationAmount, this.BaseCurrency);
            detail.AgencyUnitDiscount = Currency.Round(detail.AgencyUnitDiscount, this.BaseCurrency);
            detail.BaseSpaceCreditAmount = Currency.Round(detail.BaseSpaceCreditAmount, this.BaseCurrency);
            detail.BaseTradeForServiceAmount = Currency.Round(detail.BaseTradeForServiceAmount, this.BaseCurrency);
            detail.BaseVatTaxAmount = Currency.Round(detail.BaseVatTaxAmount, this.BaseCurrency);
            detail.BaseCouponAmount = Currency.Round(detail.BaseCouponAmount, this.BaseCurrency);
            detail.BaseSalesTaxAmount = Currency.Round(detail.BaseSalesTaxAmount, this.BaseCurrency);
            // Actual amounts use CurrencyCode, the currency the exchange rate converted into.
            detail.ActualTotalAmount = Currency.Round(detail.ActualTotalAmount, this.CurrencyCode);
            detail.ActualTaxAmount = Currency.Round(detail.ActualTaxAmount, this.CurrencyCode);
            detail.ActualShipTaxAmount = Currency.Round(detail.ActualShipTaxAmount, this.CurrencyCode);
            detail.ActualShipAmount = Currency.Round(detail.ActualShipAmount, this.CurrencyCode);
            detail.ActualUnitPrice = Currency.Round(detail.ActualUnitPrice, this.CurrencyCode);
            detail.ActualUnitPriceTaxable = Currency.Round(detail.ActualUnitPriceTaxable, this.CurrencyCode);
            detail.ActualUnitDiscount = Currency.Round(detail.ActualUnitDiscount, this.CurrencyCode);
            detail.ActualExtendedAmount = Currency.Round(detail.ActualExtendedAmount, this.CurrencyCode);
            detail.ActualAdjustment = Currency.Round(detail.ActualAdjustment, this.CurrencyCode);
            detail.ActualCancellationAmount = Currency.Round(detail.ActualCancellationAmount, this.CurrencyCode);
            detail.ActualAgencyUnitDiscount = Currency.Round(detail.ActualAgencyUnitDiscount, this.CurrencyCode);
            detail.ActualSpaceCreditAmount = Currency.Round(detail.ActualSpaceCreditAmount, this.CurrencyCode);
            detail.ActualTradeForServiceAmount = Currency.Round(detail.ActualTradeForServiceAmount, this.CurrencyCode);
            detail.ActualVatTaxAmount = Currency.Round(detail.ActualVatTaxAmount, this.CurrencyCode);
            detail.ActualCouponAmount = Currency.Round(detail.ActualCouponAmount, this.CurrencyCode);
            detail.ActualSalesTaxAmount = Currency.Round(detail.ActualSalesTaxAmount, this.CurrencyCode);
        }

        /// <summary>Gets the actual total refund amount.</summary>
        /// <value>The actual total refund amount.</value>
        public override decimal ActualTotalRefundAmount
        {
            get
            {
                // Expand yields the transactions that Sum walks; with no matching transactions Sum
                // returns 0.
                var expand = this.Transactions.Expand();

                IEnumerable<Milerel.API.Generated.AccountingInfo.ARTransaction> typeCodeQuery =
                    from Milerel.API.Generated.AccountingInfo.ARTransaction item in expand
                    where Utilities.StringsEqual(item.TransactionTypeCode, "2")
                    select item;

                // Adds the actual-currency amount of every transaction whose type code is "2".
                decimal applyRefundAmount = typeCodeQuery.Sum(p => p.ActualAmount);

                return applyRefundAmount;
            }
        }

        /// <summary>
        /// Same selection as ActualTotalRefundAmount, but sums each transaction's base-currency
        /// amount, giving the refund total in the base currency.
        /// </summary>
        public override decimal BaseTotalRefundAmount
        {
            get
            {
                var expand = this.Transactions.Expand();

                IEnumerable<Milerel.API.Generated.AccountingInfo.ARTransaction> typeCodeQuery =
                    from Milerel.API.Generated.AccountingInfo.ARTransaction item in expand
                    where Utilities.StringsEqual(item.TransactionTypeCode, "2")
                    select item;

                decimal applyRefundAmount = typeCodeQuery.Sum(p => p.BaseAmount);

                return applyRefundAmount;
            }
        }

        /// <summary>Gets the total deferred amount.</summary>
        /// <value>The total deferred amount.</value>
        public override decimal DeferredAmount 
        {
            get
            {
                // Adds the deferred amount of every expanded line; an order with no lines gives 0.
                return this.Details.Expand().Sum(a => ((OrderDetail)a).DeferredAmount);
            }
        }

        #region Payment Schedule
        /// <summary>
        /// Validates and sets the Due Amount for the line to be the Total Amount
        /// as well as fixes the payment schedule if it is invalid
        /// </summary>
        public virtual void RecalculatePaymentSchedule()
        {
            Int16 i = 0;

            // A new order works on lines that were changed; an existing order works only on lines
            // whose totals were recorded before editing.
            if (IsNewObjectFlag)// ORDER is New 
            {
                for (i = 0; i <= this.Details.Count - 1; i++)
                {
                    // Lines that were not changed are left with their current schedule.
                    if (this.Details[i].IsDirty)
                    {
                        // A zero total cannot be split into instalments, so such a line, or one
                        // already marked IMMEDIATE, is forced to IMMEDIATE and its schedule
                        // removed; every other changed line has its schedule checked and updated.
                        if (this.Details[i].BaseTotalAmount == 0 || Utilities.StringsEqual(this.Details[i].PayFrequencyCode, "IMMEDIATE"))
                        {
                            this.Details[i].PayFrequencyCode = "IMMEDIATE";
                            ((OrderDetail)this.Details[i]).RemovePaymentSchedule();
                        }
                        else
                            ((OrderDetail)this.Details[i]).ValidateAndUpdatePaymentSchedule();
                    }
                }
            }
            else //ORDER is an Object to be Persisted
            {
                // Existing order: each line is compared with the values preserved when it was
                // loaded.
                for (i = 0; i <= this.Details.Count - 1; i++)
                {
                    // Lines with no preserved total are skipped, since there is nothing to compare
                    // against.
                    if (this.PreservedOrderData.ContainsKey("ActualTotalAmount",this.Details[i].OrderLineNumber))
                    {
                        OrderDetail orderDetail = (OrderDetail)this.Details[i];
                        // The schedule is revisited when the actual total changed, or for MBR and
                        // SUB lines when the cycle begin or end date changed; dates are compared
                        // by day only, so a change of time alone does not count.
                        if (orderDetail.ActualTotalAmount != (decimal)orderDetail.GetOriginalValue("ActualTotalAmount") || (Utilities.StringInArr(orderDetail.Subsystem, "MBR", "SUB") && (orderDetail.CycleBeginDate.Date != Convert.ToDateTime(orderDetail.GetOriginalValue("CycleBeginDate")).Date || orderDetail.CycleEndDate.Date != Convert.ToDateTime(orderDetail.GetOriginalValue("CycleEndDate")).Date)))
                        {
                            // The schedule is dropped when the total is now zero or when the line
                            // has just been switched from another frequency to IMMEDIATE;
                            // otherwise it is revalidated against the new total.
                            if (orderDetail.ActualTotalAmount == 0 || (!Utilities.StringsEqual((string)orderDetail.GetOriginalValue("PayFrequencyCode"), "IMMEDIATE") && Utilities.StringsEqual(orderDetail.PayFrequencyCode, "IMMEDIATE")))
                            {
                                orderDetail.PayFrequencyCode = "IMMEDIATE";
                                // The flag is raised only around the removal so the line can tell
                                // this removal apart from one a user requested, and it is cleared
                                // again afterwards.
                                orderDetail.IsUpdatingPaymentScheduleAutomatically = true;
                                orderDetail.RemovePaymentSchedule();
                                orderDetail.IsUpdatingPaymentScheduleAutomatically = false;
                            }
                            else
                                orderDetail.ValidateAndUpdatePaymentSchedule();
                        }
                    }
                }
            }
        }

        /// <summary>Validates the payment schedule.</summary>
        public virtual bool ValidatePaymentSchedule()
        {
            // Starts true and only turns false, so every line is checked and gets its own issue
            // before the overall result is returned.
            bool valid = true;

            foreach (OrderDetail detail in this.Details)
            {
                // Lines with status reason REPLACEMENT are not checked at all.
                if (!Utilities.StringsEqual(detail.LineStatusReasonCode, "REPLACEMENT"))
                {
                    // The issue for this line from an earlier run is cleared first, so a schedule
                    // that has since been fixed no longer reports a problem.
                    this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_INVALID_PAYMENT_SCHEDULE_ISSUE", detail, null));

                    // Validation also changes data here: a zero base total forces the frequency to
                    // IMMEDIATE, which skips the checks below.
                    if (detail.BaseTotalAmount == 0)
                    {
                        detail.PayFrequencyCode = "IMMEDIATE";
                    }

                    // IMMEDIATE lines need no schedule and always pass.
                    if (!Utilities.StringsEqual(detail.PayFrequencyCode, "IMMEDIATE"))
                    {
                        // Lines of type PK and lines in status "C" are excluded; the rest with at
                        // least one schedule are checked in full, and that check may adjust the
                        // schedule amounts.
                        if (!Utilities.StringsEqual(detail.LineTypeCode, "PK") &&
                            !Utilities.StringsEqual(detail.LineStatusCode, "C") &&
                            detail.PaymentSchedules.Expand().Count > 0)
                        {
                            //When we have a line that is not completely paid it must have a payment schedule
                            //that is not an immediate payment schedule.

                            if (!this.IsPaymentScheduleValid(detail))
                            {
                                this.ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_PAYMENT_SCHEDULE_ISSUE", detail, null, new string[] { detail.ProductName() }));
                                valid = false;
                            }
                        }
                        else
                        {
                            //Immediate and Scheduled orders have no need for a payment schedule
                            //Any other type should have at least 1 payment schedule; a line without a pay frequency has none to check
                            if (!string.IsNullOrEmpty(detail.PayFrequencyCode) &&
                                !Utilities.StringsEqual(detail.PayFrequencyCode, "IMMEDIATE") &&
                                !Utilities.StringsEqual(detail.PayFrequencyCode, "SCHEDULE") &&
                                !Utilities.StringsEqual(detail.LineTypeCode, "PK") &&
                                !Utilities.StringsEqual(detail.LineStatusCode, "C") &&
                                detail.PaymentSchedules.Expand().Count == 0)
                            {
                                // Reached for a line with a frequency other than IMMEDIATE or
                                // SCHEDULE that has no schedule at all; an empty frequency does
                                // not count as a failure.
                                this.ValidationIssues.Assert(true, new IssueBase("ORD_INVALID_PAYMENT_SCHEDULE_ISSUE", detail, null, new string[] { detail.ProductName() }));
                                valid = false;
                            }
                        }
                    }
                }
            }

            // False when any line has a schedule issue; the issues are in ValidationIssues.
            return valid;
        }

        /// <summary>
        /// Determines whether the specified o detail is payment schedule valid.
        /// </summary>
        /// <param name="oDetail">The o detail.</param>
        /// <returns>
        ///   <c>true</c> if the specified o detail is payment schedule valid; otherwise, <c>false</c>.
        /// </returns>
        public virtual bool IsPaymentScheduleValid(OrderDetail oDetail)
        {
            // Running sums over all of the line's schedules: percentages, base due amounts and
            // actual due amounts.
            decimal totalScheduleAmount = 0;
            decimal totalScheduleDue = 0;
            decimal totalActualDue = 0;
            OrderPaymentSchedule lastPendingSchedule = null;
            bool oDetailIsManual = false;
            bool fixedOneToZero = false;

            // One pass numbers new schedules, builds the three sums and finds the pending schedule
            // with the latest due date.
            foreach (OrderPaymentSchedule schedule in oDetail.PaymentSchedules)
            {
                // Schedules that have no number yet get the next ORDER_PAYMENT_SCHEDULE number, so
                // checking a line can use up numbers.
                if (schedule.OrderPaymentScheduleNumber == 0)
                {
                    schedule.OrderPaymentScheduleNumber = Global.NextNumber(this.BusinessContext, "ORDER_PAYMENT_SCHEDULE", "ORDER_PAYMENT_SCHEDULE_NO");
                }

                // Percentages are expected to add up to exactly 100.
                totalScheduleAmount = totalScheduleAmount + schedule.PercentageDue;
                totalScheduleDue = totalScheduleDue + schedule.DueAmount;
                totalActualDue = totalActualDue + schedule.ActualDueAmount;

                if (Utilities.StringsEqual(schedule.PaymentStatusCode, "PENDING"))
                {
                    // Strict less-than keeps the first schedule found when several pending
                    // schedules share the latest due date.
                    if (lastPendingSchedule == null ||
                        lastPendingSchedule.DueDate < schedule.DueDate)
                    {
                        lastPendingSchedule = schedule;
                    }
                }
            }

            // Fails at once only when both the percentages miss 100 and the unrounded actual due
            // sum differs from the line's actual total; if only one of these is off, the code goes
            // on to repair it.
            if (totalScheduleAmount != 100 && (oDetail.ActualTotalAmount != totalActualDue))
            {
                return false;
            }
            else
            {
                // MANUAL lines are allowed to have actual dues that do not match the line total;
                // see the check below.
                if (oDetail.PaymentSchedules.Count > 0)
                {
                    oDetailIsManual = oDetail != null && Utilities.StringsEqual(oDetail.PayFrequencyCode, "MANUAL");
                }

                // Repair case. Example: percentages 50 and 50 with actual dues 49.99 and 50
                // against a total of 100 pass the first test, and the totals differ after
                // rounding, so the latest pending schedule gets the missing 0.01.
                if (totalScheduleAmount != 100 || Currency.Round(oDetail.ActualTotalAmount, this.CurrencyCode) != Currency.Round(totalActualDue, this.CurrencyCode))
                {
                    if (lastPendingSchedule != null)
                    {
                        // Each gap goes to the latest pending schedule: the base gap against
                        // BaseTotalAmount, the actual gap against ActualTotalAmount and the
                        // percentage gap against 100; the running totals are moved up to match.
                        lastPendingSchedule.DueAmount = lastPendingSchedule.DueAmount + (oDetail.BaseTotalAmount - totalScheduleDue);
                        totalScheduleDue = totalScheduleDue + (oDetail.BaseTotalAmount - totalScheduleDue);
                        lastPendingSchedule.ActualDueAmount = lastPendingSchedule.ActualDueAmount + (oDetail.ActualTotalAmount - totalActualDue);
                        totalActualDue = totalActualDue + (oDetail.ActualTotalAmount - totalActualDue);
                        lastPendingSchedule.PercentageDue = lastPendingSchedule.PercentageDue + (100 - totalScheduleAmount);
                        totalScheduleAmount = totalScheduleAmount + (100 - totalScheduleAmount);
                        // Tells the last-schedule repair below that the gaps have already been
                        // closed.
                        fixedOneToZero = true;
                    }
                }

                // With no pending schedule to take the gap, a non-manual line whose rounded actual
                // dues still differ from its total fails.
                if (!oDetailIsManual && Currency.Round(totalActualDue, this.CurrencyCode) != Currency.Round(oDetail.ActualTotalAmount, this.CurrencyCode))
                {
                    return false;
                }

                // When no pending schedule was repaired but the base dues or the percentages are
                // still off, the gaps go into the last schedule in collection order, which may not
                // be the one due last.
                if (!fixedOneToZero && (Currency.Round(totalScheduleDue, this.CurrencyCode) != Currency.Round(oDetail.BaseTotalAmount, this.CurrencyCode) || totalScheduleAmount != 100))
                {
                    // This indexing expects the line to have at least one schedule, as
                    // ValidatePaymentSchedule checks before calling.
                    OrderPaymentSchedule lastSchedule = (OrderPaymentSchedule)oDetail.PaymentSchedules[oDetail.PaymentSchedules.Count - 1];
                    lastSchedule.DueAmount = lastSchedule.DueAmount + (oDetail.BaseTotalAmount - totalScheduleDue);
                    lastSchedule.ActualDueAmount = lastSchedule.ActualDueAmount + (oDetail.ActualTotalAmount - totalActualDue);
                    lastSchedule.PercentageDue = lastSchedule.PercentageDue + (100 - totalScheduleAmount);

                }

                // True also covers schedules that were changed here to make them balance.
                return true;
            }
        }

        #endregion Payment Schedule

        #region DDCC Info

        /// <summary>Adds the DDCC info.</summary>
        /// <param name="AutoPayMethodCode">Code specifying the bill to payment method: CC, DD, NA</param>
        /// <param name="DDCCProfileId">The Direct Debit or Credit Card profile ID.</param>
        /// <param name="ReceiptTypeCode">The receipt type code of the Card</param>
        /// <param name="OrderLineNumbers">The order line numbers.</param>
        public override void AddDDCCInfo(string AutoPayMethodCode, long DDCCProfileId, string ReceiptTypeCode, int[] OrderLineNumbers)
        {
            // Returns early only when all three hold together: no line numbers, a method code that
            // is neither DD nor CC, and a profile id below 1.
            if ((OrderLineNumbers.Length == 0) &&
                (!Utilities.StringInArr(AutoPayMethodCode, new string[] { "DD", "CC" })) &&
                (DDCCProfileId < 1))
                return;

            // DD: the bank details are copied from the customer's saved EFT profile onto each
            // chosen line.
            if (Utilities.StringsEqual(AutoPayMethodCode, "DD"))
            {
                SelectRequest request = new SelectRequest("PayMethod");
                request.Tables.Add("CUS_EFT_INFO");
                request.Tables["CUS_EFT_INFO"].ResultColumns.Add("ROUTING_NUMBER");
                request.Tables["CUS_EFT_INFO"].ResultColumns.Add("BANK_NAME");
                request.Tables["CUS_EFT_INFO"].ResultColumns.Add("ACCOUNT_TYPE_CODE");
                request.Tables["CUS_EFT_INFO"].ResultColumns.Add("BANK_ACCOUNT_NUMBER");
                request.Tables["CUS_EFT_INFO"].ResultColumns.Add("BEGIN_DATE");
                request.Tables["CUS_EFT_INFO"].ResultColumns.Add("END_DATE");
                request.Tables["CUS_EFT_INFO"].ResultColumns.Add("PRENOTE_STATUS_CODE");
                request.Tables["CUS_EFT_INFO"].ResultColumns.Add("PRENOTE_DATE");

                // The profile must belong to the bill-to customer, match the given id and have
                // ACTIVE_FLAG "Y".
                request.QueryParameters.Add("CUS_EFT_INFO", "MASTER_CUSTOMER_ID", "MASTER_CUSTOMER_ID", this.BillMasterCustomerId, ParameterDirection.Input, QueryOperatorType.Equal);
                request.QueryParameters.Add("CUS_EFT_INFO", "SUB_CUSTOMER_ID", "SUB_CUSTOMER_ID", this.BillSubCustomerId, ParameterDirection.Input, QueryOperatorType.Equal);
                request.QueryParameters.Add("CUS_EFT_INFO", "CUS_EFT_INFO_ID", "CUS_EFT_INFO_ID", DDCCProfileId, ParameterDirection.Input, QueryOperatorType.Equal);
                request.QueryParameters.Add("CUS_EFT_INFO", "ACTIVE_FLAG", "ACTIVE_FLAG", "Y", ParameterDirection.Input, QueryOperatorType.Equal);

                // Runs against this order's business context; a failed query or no matching row
                // leaves every line unchanged.
                IQueryResult result = Global.App.Execute(this.BusinessContext, request);

                if (result.Success && result.DataSet.Tables[0].Rows.Count > 0)
                {
                    // Found match
                    DataRow row = result.DataSet.Tables[0].Rows[0];

                    // Only the first matching row is used. Line numbers with no matching line are
                    // skipped without error.
                    foreach (int lineNo in OrderLineNumbers)
                    {
                        // Expand is used so the search covers all of the order's loaded lines.
                        OrderDetail detail = this.Details.Expand().Find(delegate(Milerel.API.Generated.OrderInfo.OrderDetail a) { return a.OrderLineNumber == lineNo; }) as OrderDetail;
                        if (detail == null)
                            continue;

                        if (detail != null)
                            detail.AutoPayMethodCode = AutoPayMethodCode;

                        // An existing EFT record is removed before a new one is added, so each
                        // line keeps one set of bank details.
                        Milerel.API.Generated.OrderInfo.OrderDetailEftInfo ddInfo = detail.EftInfo;
                        if (ddInfo != null)
                            detail.Children["EftInfo"].Remove(ddInfo);

                        ddInfo = detail.Children["EftInfo"].Add() as Milerel.API.Generated.OrderInfo.OrderDetailEftInfo;
                        ddInfo.CustomerEftInfoId = DDCCProfileId;
                        ddInfo.RoutingNumber = Convert.ToString(row["ROUTING_NUMBER"]);
                        ddInfo.BankName = Convert.ToString(row["BANK_NAME"]);
                        ddInfo.AccountTypeCode = Convert.ToString(row["ACCOUNT_TYPE_CODE"]);
                        ddInfo.BankAccountNumber = Convert.ToString(row["BANK_ACCOUNT_NUMBER"]);
                        ddInfo.BeginDate = Convert.ToDateTime(row["BEGIN_DATE"]);

                        // A database null turns into an empty string here, so a missing end date
                        // leaves EndDate unset instead of failing the conversion.
                        if (row["END_DATE"] != null && !String.IsNullOrEmpty(row["END_DATE"].ToString())) ddInfo.EndDate = Convert.ToDateTime(row["END_DATE"]);
                        // A prenote is required only when the profile's prenote status is PENDING.
                        ddInfo.PrenoteRequiredFlag = Utilities.StringsEqual(Convert.ToString(row["PRENOTE_STATUS_CODE"]), "PENDING");
                        if (row["PRENOTE_DATE"] != null && !String.IsNullOrEmpty(row["PRENOTE_DATE"].ToString())) ddInfo.PrenoteDate = Convert.ToDateTime(row["PRENOTE_DATE"]);
                    }
                }
            }

            // CC needs a receipt type; without one nothing is written to any line.
            if (Utilities.StringsEqual(AutoPayMethodCode, "CC") && !String.IsNullOrEmpty(ReceiptTypeCode))
            {
                // Only checks that the card profile exists; no card details are read or copied
                // onto the line.
                ExistsRequest request = new ExistsRequest("PayMethod");
                request.Tables.Add("CUS_CREDIT_CARD");

                request.QueryParameters.Add("CUS_CREDIT_CARD", "MASTER_CUSTOMER_ID", "MASTER_CUSTOMER_ID", this.BillMasterCustomerId, ParameterDirection.Input, QueryOperatorType.Equal);
                request.QueryParameters.Add("CUS_CREDIT_CARD", "SUB_CUSTOMER_ID", "SUB_CUSTOMER_ID", this.BillSubCustomerId, ParameterDirection.Input, QueryOperatorType.Equal);
                // The card profile must match the bill-to customer, the given profile id and the
                // receipt type.
                request.QueryParameters.Add("CUS_CREDIT_CARD", "CUS_CREDIT_CARD_PROFILE_ID", "CUS_CREDIT_CARD_PROFILE_ID", DDCCProfileId, ParameterDirection.Input, QueryOperatorType.Equal);
                request.QueryParameters.Add("CUS_CREDIT_CARD", "RECEIPT_TYPE_CODE", "RECEIPT_TYPE_CODE", ReceiptTypeCode, ParameterDirection.Input, QueryOperatorType.Equal);

                IQueryResult result = Global.App.Execute(this.BusinessContext, request);

                // On a match each chosen line has its card record replaced with one that holds
                // only the receipt type and profile id.
                if (result.Success && result.DataSet.Tables[0].Rows.Count > 0)
                {
                    foreach (int lineNo in OrderLineNumbers)
                    {
                        OrderDetail detail = this.Details.Expand().Find(delegate(Milerel.API.Generated.OrderInfo.OrderDetail a) { return a.OrderLineNumber == lineNo; }) as OrderDetail;
                        if (detail == null)
                            continue;

                        if (detail != null)
                            detail.AutoPayMethodCode = AutoPayMethodCode;

                        Milerel.API.Generated.OrderInfo.OrderDetailCCInfo ccInfo = detail.CreditCardInfo;
                        if (ccInfo != null)
                            detail.Children["CreditCardInfo"].Remove(ccInfo);

                        // Added through the line's CreditCardInfo child collection, the same way
                        // the EFT record is added above.
                        ccInfo = detail.Children["CreditCardInfo"].Add() as Milerel.API.Generated.OrderInfo.OrderDetailCCInfo;

                        ccInfo.ReceiptTypeCode = ReceiptTypeCode;
                        ccInfo.CustomerCreditCardProfileId = DDCCProfileId;

                    }
                }
            }
        }
        #endregion 

        #region Advertising Contract

        /// <summary>Sets the advertising contract identifier.</summary>
        /// <param name="value">The value.</param>
        public override void SetAdvertisingContractId(long value)
        {
            // The id is stored before it is checked, so it stays set even when the checks below
            // fail.
            AdvertisingContractId = value;

            // When the change is rejected the method stops and no recalculation is flagged.
            if (!OnAdvertisingContractIdChange())
                return;

            // Recalculation is flagged only when the order has lines whose amounts could change.
            if (this.Details.Expand().Count > 0)
                OrderCalculationsRequired = true;
        }

        /// <summary>Called when [Advertising Contract Id change].</summary>
        public virtual bool OnAdvertisingContractIdChange()
        {
            // Stays false unless every required check passes and the contract values are applied.
            bool onChangeSuccess = false;

            // The contract itself must be valid before anything else is checked.
            if (IsAdvertisingContractValid())
            {
                // An order in state NoChange skips the customer and media checks; any other state
                // needs valid bill-to and ship-to customers and valid media.
                if (ObjectState == BusinessObjectState.NoChange ||
                    (ObjectState != BusinessObjectState.NoChange
                    && IsAdvertisingContractCustomerValid("BILLCUSTOMER")
                    && IsAdvertisingContractCustomerValid("SHIPCUSTOMER")
                    && IsAdvertisingContractMediaValid()))
                {
                    // Contract values are copied onto the order only after all the checks above
                    // pass.
                    SetAdvertisingContractValues();
                    onChangeSuccess = true;
                }
            }

            return onChangeSuccess;
        }

        #endregion
    }
    #endregion Base Class Definition	
}
