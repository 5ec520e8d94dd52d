/*
 * Supports transferring an order line: it counts payment installments, rebuilds payment schedule
 * rows, measures how much of the source line's service period or issues has been used, splits
 * money amounts between the source and target lines, copies card pay details, and fills the
 * transfer record. The methods share state held on the class: TransferRequestedDetail,
 * OriginalOrderDetail, TransferredNewOrderDetail, TransferInput and TransferProcessInfo.
 * FractionOfService computes its value on first read and then caches it, so those context
 * properties must be set before it is read. SetTransferProcessDTOValues stores
 * TargetLineStartIssue, which the subscription branch of GetFractionOfService reads when prorating
 * the source line.
 */
#region Using Directives


using System;
using System.Collections;
using System.Linq;
using TIMSS.Common;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.SubscriptionInfo;
using Milerel.API.Generated.ProductInfo;
using Milerel.API.Generated.MembershipInfo;


using Milerel.API.Generated.CustomerInfo;

#endregion

namespace Milerel.API.Base.OrderInfo
{
    public partial class TransferHelper
    {
        #region Calculate Payment schedule
        /// <summary>
        /// Returns the number of installments for a pay frequency. For MBR and SUB lines the count
        /// comes from the span between scheduleStartDate and the line's CycleEndDate. For other
        /// subsystems each frequency has a fixed yearly count. Codes that match no case fall to a
        /// per-subsystem default, and any subsystem not listed there gets 0.
        /// </summary>
        protected int GetPeriodForPaymentSchedule(string PayFreqCode, DateTime scheduleStartDate, OrderDetail oOrderDetail)
        {
            var calculatedPeriod = 0;
            // The code is upper-cased before matching, so "monthly" and "MONTHLY" take the same
            // branch; a null code throws NullReferenceException here.
            switch (PayFreqCode.ToUpper())
            {
                case "IMMEDIATE":
                    calculatedPeriod = 0;
                    break;
                case "MONTHLY":
                    // Membership and subscription lines size the schedule to what is left of the
                    // current cycle, not to a fixed year.
                    if (Utilities.StringsEqual(oOrderDetail.Subsystem, "MBR") ||
                        Utilities.StringsEqual(oOrderDetail.Subsystem, "SUB"))
                    {
                        calculatedPeriod = oOrderDetail.MonthsBetween(scheduleStartDate, oOrderDetail.CycleEndDate);
                        // One more month is added when the span rounds down to nothing, or when
                        // that many whole months still end before CycleEndDate, so the last
                        // partial month gets its own installment.
                        if (calculatedPeriod == 0 ||
                            scheduleStartDate.AddMonths(calculatedPeriod) < oOrderDetail.CycleEndDate)
                        {
                            calculatedPeriod++;
                        }
                    }
                    else
                    {
                        // Lines outside MBR and SUB take a flat twelve monthly installments,
                        // whatever their dates.
                        calculatedPeriod = 12;
                    }
                    break;
                case "FIXEDAMT":
                    calculatedPeriod = 1;
                    break;
                case "QUARTERLY":
                    if (Utilities.StringsEqual(oOrderDetail.Subsystem, "MBR") ||
                        Utilities.StringsEqual(oOrderDetail.Subsystem, "SUB"))
                    {
                        // The month count is divided by 3 as an integer before the decimal
                        // conversion. If MonthsBetween returns 7, the quotient is 2, and because
                        // start plus 6 months falls before a cycle end about 7 months away, the
                        // count becomes 3.
                        calculatedPeriod = (int)Math.Ceiling(Convert.ToDecimal(oOrderDetail.MonthsBetween(scheduleStartDate, oOrderDetail.CycleEndDate) / 3));
                        if (calculatedPeriod == 0 || scheduleStartDate.AddMonths(calculatedPeriod * 3) < oOrderDetail.CycleEndDate)
                        {
                            calculatedPeriod++;
                        }
                    }
                    else
                    {
                        calculatedPeriod = 4;
                    }
                    break;
                case "SCHEDULE":
                    // This check uses a direct string comparison, unlike the StringsEqual calls in
                    // the other branches. Only XBT lines take their count from the product's
                    // predefined schedule rows.
                    if (oOrderDetail.Subsystem != "XBT")
                    {
                        calculatedPeriod = 0;
                    }
                    else
                    {
                        calculatedPeriod = oOrderDetail.Product.PaymentSchedules.Expand().Count;
                    }
                    break;
                case "SEMI_ANNUAL":
                    if (Utilities.StringsEqual(oOrderDetail.Subsystem, "MBR") ||
                        Utilities.StringsEqual(oOrderDetail.Subsystem, "SUB"))
                    {
                        // Same rule as the quarterly branch, in 6-month steps. Non-MBR/SUB lines
                        // get 2.
                        calculatedPeriod = (int)Math.Ceiling(Convert.ToDecimal(oOrderDetail.MonthsBetween(scheduleStartDate, oOrderDetail.CycleEndDate) / 6));
                        if (calculatedPeriod == 0 || scheduleStartDate.AddMonths(calculatedPeriod * 6) < oOrderDetail.CycleEndDate)
                        { calculatedPeriod++; }
                    }

                    else
                    { calculatedPeriod = 2; }

                    break;
                case "WEEKLY":
                    if (Utilities.StringsEqual(oOrderDetail.Subsystem, "MBR") ||
                        Utilities.StringsEqual(oOrderDetail.Subsystem, "SUB"))
                    {
                        // Here the day count is converted to decimal before dividing, so partial
                        // weeks round up. Example: 30 days gives 30/7 = 4.29, which rounds up to
                        // 5; start plus 35 days is not before the end, so it stays 5.
                        calculatedPeriod = (int)Math.Ceiling(Convert.ToDecimal(DayDifference(scheduleStartDate, oOrderDetail.CycleEndDate)) / 7);
                        if (calculatedPeriod == 0 || scheduleStartDate.AddDays(calculatedPeriod * 7) < oOrderDetail.CycleEndDate)
                        {
                            calculatedPeriod++;
                        }
                    }
                    else
                    {
                        calculatedPeriod = 52;
                    }
                    break;
                case "YEARLY":
                    if (Utilities.StringsEqual(oOrderDetail.Subsystem, "MBR") ||
                        Utilities.StringsEqual(oOrderDetail.Subsystem, "SUB"))
                    {
                        // The year difference is rounded up. One more year is added when the
                        // result is 0 or when start plus that many years still precedes
                        // CycleEndDate.
                        calculatedPeriod = (int)Math.Ceiling(Convert.ToDecimal(YearDifference(scheduleStartDate, oOrderDetail.CycleEndDate)));
                        if (calculatedPeriod == 0 || scheduleStartDate.AddYears(calculatedPeriod) < oOrderDetail.CycleEndDate)
                        {
                            calculatedPeriod++;
                        }
                    }
                    else
                    {
                        calculatedPeriod = 1;
                    }
                    break;
                default:
                    // Unknown frequency codes fall back to the length of the line itself:
                    // rate-code units for MBR and ADV, and the inclusive issue count for SUB.
                    switch (oOrderDetail.Subsystem)
                    {
                        case "MBR":
                            calculatedPeriod = oOrderDetail.RateCodeItem.NumberOfUnits;
                            break;
                        case "SUB":
                            // Issue numbers are inclusive at both ends, so a subscription running
                            // from issue 5 to issue 16 yields 16 - 5 + 1 = 12 installments.
                            calculatedPeriod = (int)(oOrderDetail.EndIssue - oOrderDetail.StartIssue);
                            calculatedPeriod++;
                            break;
                        case "ADV":
                            calculatedPeriod = oOrderDetail.RateCodeItem.NumberOfUnits;
                            break;

                    }
                    break;
            }
            return calculatedPeriod;
        }

        /// <summary>
        /// Resets the target line's schedule and pay frequency, then rebuilds the schedule through
        /// CalculatePaymentSchedule, passing the caller's frequency code unchanged.
        /// </summary>
        protected void CreatePaymentScheduleForTargetLine(OrderDetail orderDetail, string payFrequencyCode, DateTime nextPaymentDueDate)
        {
            // Existing rows are removed first so that a recalculation never stacks on top of an
            // earlier schedule.
            orderDetail.PaymentSchedules.Expand().RemoveAll();
            if (Utilities.StringsEqual(payFrequencyCode, "MANUAL"))
            {
                // MANUAL is stored on the line as IMMEDIATE, and no schedule rows are built for
                // it.
                orderDetail.PayFrequencyCode = "IMMEDIATE";
            }
            else
            {
                orderDetail.PayFrequencyCode = payFrequencyCode;
            }
            // A base total of zero or less leaves the line with no schedule rows. So does MANUAL,
            // even though its stored code is now IMMEDIATE.
            if (orderDetail.BaseTotalAmount > decimal.Zero && !Utilities.StringsEqual(payFrequencyCode, "MANUAL"))
            {
                CalculatePaymentSchedule(orderDetail, payFrequencyCode, nextPaymentDueDate);
            }
        }
        /// <summary>
        /// Rebuilds a line's schedule from a sorted list whose values are Tuple&lt;decimal,
        /// DateTime&gt; pairs of percentage due and due date, the same shape
        /// GetPreviousDueDatesAndPercentages produces. Rows are created only when the line's
        /// ActualTotalAmount is positive.
        /// </summary>
        private void CopySchedule(SortedList oScheduleInfo, OrderDetail oDetail)
        {
            OrderPaymentSchedule oPaySchedule = null;
            decimal newPercentageDue = 0;
            oDetail.PaymentSchedules.Expand().RemoveAll();
            if (oDetail.ActualTotalAmount > decimal.Zero)
            {
                // The SortedList is walked by index, so rows are created in key order rather than
                // insertion order.
                for (int i = 0; i <= oScheduleInfo.Count - 1; i++)
                {
                    DateTime dueDate = default;
                    decimal percentAge = default;
                    Tuple<decimal, DateTime> tupleValues = null;
                    tupleValues = (Tuple<decimal, DateTime>)oScheduleInfo.GetByIndex(i);
                    percentAge = tupleValues.Item1;
                    dueDate = tupleValues.Item2;
                    oPaySchedule = (OrderPaymentSchedule)oDetail.PaymentSchedules.Expand().Add();
                    // Each new row takes a fresh number from the ORDER_PAYMENT_SCHEDULE sequence;
                    // the sequence is fixed at 0 and the status starts as PENDING.
                    oPaySchedule.OrderPaymentScheduleNumber = Global.NextNumber(oDetail.BusinessContext, "ORDER_PAYMENT_SCHEDULE", "ORDER_PAYMENT_SCHEDULE_NO");
                    oPaySchedule.OrderPaymentScheduleSequence = 0;
                    oPaySchedule.DueDate = dueDate;
                    oPaySchedule.PercentageDue = percentAge;
                    oPaySchedule.CurrencyCode = oDetail.CurrencyCode;
                    oPaySchedule.PaymentStatusCode = "PENDING";
                    // This keeps a running total of the ActualDueAmount values as they stand after
                    // each row is filled in, for the remainder step below.
                    newPercentageDue = newPercentageDue + oPaySchedule.ActualDueAmount;
                }

                if (oDetail.PaymentSchedules.Expand().Count > 0)
                {
                    // The last row in the collection takes whatever the per-row amounts left over.
                    OrderPaymentSchedule lastSchedule = (Milerel.API.Base.OrderInfo.OrderPaymentSchedule)oDetail.PaymentSchedules[oDetail.PaymentSchedules.Count - 1];
                    // Any gap between the line total and the sum of row amounts is added to the
                    // last row, so the rows add up to the total. Example: a total of 100.00 with
                    // rows summing to 99.99 gives the last row 0.01 more.
                    lastSchedule.ActualDueAmount = Currency.Round(lastSchedule.ActualDueAmount + (oDetail.ActualTotalAmount - newPercentageDue), oDetail.CurrencyCode);
                    // The last row's base-currency DueAmount is recomputed from its adjusted
                    // actual amount using the line's exchange rate.
                    lastSchedule.DueAmount = Currency.Round(lastSchedule.ActualDueAmount / oDetail.Xrate, oDetail.OrderMaster.BaseCurrency);
                }
            }
        }
        /// <summary>
        /// Collects existing schedule rows into a SortedList keyed by due date and schedule number,
        /// with each value a Tuple of percentage due and due date.
        /// </summary>
        private SortedList GetPreviousDueDatesAndPercentages(OrderPaymentSchedules oSchedules)
        {
            SortedList oSchedule = null;

            // Returns null, not an empty list, when there are no rows, so callers must check for
            // null.
            if (oSchedules.Count > 0)
            {
                oSchedule = new SortedList();

                foreach (OrderPaymentSchedule oSchedulerow in oSchedules)
                {
                    // The date part uses yyyyMMdd, so text order matches date order. Rows on the
                    // same date are ordered by their schedule number compared as text.
                    var keyStr = $"{oSchedulerow.DueDate.ToString("yyyyMMdd")}|{oSchedulerow.OrderPaymentScheduleNumber}";
                    Tuple<decimal, DateTime> ocSchedule = null;
                    // Rows that share a key have their percentages added together into a single
                    // entry.
                    if (oSchedule.Contains(keyStr))
                    {
                        ocSchedule = (Tuple<decimal, DateTime>)oSchedule[keyStr];
                        ocSchedule = Tuple.Create<decimal, DateTime>
                            (Convert.ToDecimal(ocSchedule.Item1) + oSchedulerow.PercentageDue,
                            oSchedulerow.DueDate);
                        oSchedule[keyStr] = ocSchedule;
                    }
                    else
                    {
                        ocSchedule = Tuple.Create<decimal, DateTime>(oSchedulerow.PercentageDue, oSchedulerow.DueDate.Date);
                        oSchedule.Add(keyStr, ocSchedule);
                    }
                }
            }
            return oSchedule;
        }
        #endregion

        #region Allocate Amounts

        /// <summary>
        /// Splits the coupon amounts between the two lines. The transferred line keeps its
        /// FractionOfService share, rounded to 2 decimals, and the target line gets the rest, so
        /// the two parts add up to the original.
        /// </summary>
        private void ProrateCouponAmount(OrderDetail transferredDetail, OrderDetail transferToDetail)
        {
            var origBaseCouponAmount = transferredDetail.BaseCouponAmount;
            var origActualCouponAmount = transferredDetail.ActualCouponAmount;
            // Reading FractionOfService here triggers its lazy computation when it has not been
            // computed yet.
            transferredDetail.BaseCouponAmount = decimal.Round(transferredDetail.BaseCouponAmount * FractionOfService, 2);
            transferredDetail.ActualCouponAmount = decimal.Round(transferredDetail.ActualCouponAmount * FractionOfService, 2);
            if (transferToDetail != null)
            {
                // The target line gets the exact remainder rather than its own rounded share.
                // Example: a coupon of 10.00 with a fraction of 0.3333 leaves 3.33 on the
                // transferred line and 6.67 on the target.
                transferToDetail.BaseCouponAmount = origBaseCouponAmount - transferredDetail.BaseCouponAmount;
                transferToDetail.ActualCouponAmount = origActualCouponAmount - transferredDetail.ActualCouponAmount;
            }
        }

        #region FractionOfService

        /// <summary>
        /// Gives the share of the source line's service that has been used, computed once and then
        /// cached in _FractionOfService and _IsFractionOfServiceComputed.
        /// </summary>
        protected decimal FractionOfService
        {
            get
            {
                if (!_IsFractionOfServiceComputed)
                {
                    // MTG transfers, and original lines whose cycle begins and ends on the same
                    // date, count as 0.
                    if ((TransferRequestedDetail.Subsystem == "MTG") || (OriginalOrderDetail.CycleBeginDate == OriginalOrderDetail.CycleEndDate))
                    {
                        _FractionOfService = 0;
                    }
                    else
                    {
                        DateTime orderedDate = default;
                        // DateTime.MinValue means the original line has no cycle end, so the order
                        // date from GetOrderDate is used instead.
                        if (OriginalOrderDetail.CycleEndDate != DateTime.MinValue)
                        {
                            orderedDate = OriginalOrderDetail.CycleEndDate;
                        }
                        else
                        {
                            orderedDate = GetOrderDate();
                        }
                        // The date is clamped into the requested line's cycle before the fraction
                        // is computed with the default TransferFrom direction.
                        DateTime effectiveDate = GetEffectiveDate(orderedDate);
                        _FractionOfService = GetFractionOfService(TransferRequestedDetail, effectiveDate);
                    }
                    // The flag is set only here. Later reads return the cached value even if the
                    // context properties change, until the flag is cleared.
                    _IsFractionOfServiceComputed = true;
                }
                return _FractionOfService;
            }
            // The setter leaves _IsFractionOfServiceComputed as it is, so a value assigned before
            // the first read is replaced by the computed one.
            set
            {
                _FractionOfService = value;
            }
        }

        /// <summary>
        /// Stores the three order lines as the shared context, then returns a fraction for the
        /// given date. That date is not clamped, and the result is not stored in the cached
        /// FractionOfService value.
        /// </summary>
        public virtual decimal GetServiceFraction(
            OrderDetail originalOrderDetail,
            OrderDetail tranferRequestedDetail,
            OrderDetail newOrderDetail,
            DateTime EffectiveDate)
        {
            TransferRequestedDetail = tranferRequestedDetail;
            OriginalOrderDetail = originalOrderDetail;
            TransferredNewOrderDetail = newOrderDetail;
            return GetFractionOfService(tranferRequestedDetail, EffectiveDate);
        }
        /// <summary>
        /// Computes the used share of a line for MBR and SUB transfers, chosen by the requested
        /// line's subsystem. orderToProrate selects which side is measured and is passed on to
        /// membership proration.
        /// </summary>
        private decimal GetFractionOfService(
            OrderDetail detailLine,
            DateTime EffectiveDate,
            string orderToProrate = "TransferFrom")
        {

            int numerator = 0;
            int denominator = 0;
            // The fraction starts at 1, but every path that leaves denominator at 0 ends up
            // returning 0 through the check at the end.
            decimal fractionOfService = decimal.One;
            int numberOfUnits = 1;
            string defaultEndMask = "";
            MembershipGroup mmGroup = null;
            string prorationIntervalCode = string.Empty;
            switch (TransferRequestedDetail.Subsystem)
            {
                case "MBR":
                    if (detailLine.Product.MembershipProduct != null)
                    {
                        defaultEndMask = detailLine.Product.MembershipProduct.DefaultEndMask;
                        mmGroup = detailLine.Product.MemberGroup;
                        // The interval code comes from the product's member group, and falls back
                        // to MONTH only when no code is set there and the new order is to be
                        // prorated.
                        if (!string.IsNullOrEmpty(mmGroup.ProrationIntervalCode))
                        {
                            prorationIntervalCode = mmGroup.ProrationIntervalCode.ToUpper();
                        }
                        else
                        {
                            if (TransferProcessInfo.ProrateNewOrder)
                            {
                                prorationIntervalCode = "MONTH";
                            }
                        }
                        // The rate code's unit count is the denominator. A rate code with zero
                        // units makes the result 0 at the end.
                        denominator = detailLine.RateCodeItem.NumberOfUnits;
                        if (
                            detailLine.RateCodeItem != null &&
                                !detailLine.RateCodeItem.ProrateAmountFlag)
                        {
                            // Rate codes without proration are all-or-nothing: the result is 0
                            // when the date equals the transfer date and 1 otherwise. This return
                            // skips the final denominator check.
                            if (EffectiveDate == TransferInput.TransferDate)
                            {
                                return decimal.Zero;
                            }

                            return decimal.One;
                        }
                        // A cached membership group, looked up by organization, unit and parent
                        // product, supplies the interval code when it has one; otherwise the code
                        // chosen above is used.
                        var mmgroup = CachedDRATATIXMembershipGroup.GetCachedData(Context,
                        detailLine.OrganizationId,
                        detailLine.OrganizationUnitId,
                        detailLine.ParentProduct);
                        var prorateIntervalCode = string.IsNullOrEmpty(mmgroup.ProrationIntervalCode) ? prorationIntervalCode : mmgroup.ProrationIntervalCode.ToUpper();
                        if (
                              detailLine.RateCodeItem != null && detailLine.RateCodeItem.ProrateAmountFlag
                              )
                        {
                            int months = detailLine.RateCodeItem.NumberOfUnits;
                            string lengthCode = detailLine.RateCodeItem.DRATATIXLengthCode;
                            // The actual membership proration is handed to
                            // OrderCommon.YMBRProrate, which gets the cycle start, effective date,
                            // length and interval codes, unit count, transfer date and direction.
                            fractionOfService = OrderCommon.YMBRProrate(
                                detailLine.CycleBeginDate,
                                EffectiveDate,
                                lengthCode,
                                prorateIntervalCode,
                                months,
                                TransferInput.TransferDate,
                                detailLine, 
                                orderToProrate);
                        }
                        else
                        {
                            fractionOfService = decimal.One;
                        }
                    }
                    break;
                case "SUB":
                    long issueToCompare = 0;
                    // Picks the last issue counted as used. For a TransferFrom with a new line and
                    // no change of product, that is the issue just before the new line starts. For
                    // any other TransferFrom it is the target start issue recorded in
                    // TransferProcessInfo. For TransferTo it is the line's own end issue.
                    var result = orderToProrate == "TransferFrom" && TransferredNewOrderDetail != null && TransferInput.NewProductId == 0;
                    if (result)
                    {
                        issueToCompare = TransferredNewOrderDetail.StartIssue - 1;
                    }
                    else if (orderToProrate == "TransferFrom")
                    {
                        issueToCompare = TransferProcessInfo.TargetLineStartIssue;
                    }
                    else if (orderToProrate == "TransferTo")
                    {
                        issueToCompare = detailLine.EndIssue;
                    }

                    // A line whose cycle begins and ends on the same date is treated as fully
                    // unused.
                    if (detailLine.CycleBeginDate == detailLine.CycleEndDate)
                    {
                        numerator = 0;
                        denominator = detailLine.RateCodeItem.NumberOfUnits;
                        fractionOfService = 0;
                    }
                    else
                    {
                        if (detailLine.Product.SubscriptionProduct.FulfillmentTypeCode != "VOLUME")
                        {
                            // The count of used issues is inclusive. Example: start issue 100,
                            // compare issue 105 and 12 units give 6/12 = 0.5.
                            numerator = (int)(issueToCompare - detailLine.StartIssue) + 1;
                            denominator = detailLine.RateCodeItem.NumberOfUnits;
                        }
                        else
                        {
                            denominator = detailLine.RateCodeItem.NumberOfUnits;
                            numerator = 0;
                            // Volume subscriptions count product issues dated after the cycle
                            // begin and on or before the effective date, instead of using issue
                            // numbers.
                            foreach (SubscriptionIssue issue in detailLine.Product.SubscriptionProduct.Issues)
                            {
                                if (issue.IssueDate > detailLine.CycleBeginDate && issue.IssueDate <= EffectiveDate)
                                {
                                    numerator++;
                                }
                            }
                        }

                        fractionOfService = Convert.ToDecimal(numerator) / Convert.ToDecimal(denominator);
                    }
                    break;
            }
            // This covers subsystems other than MBR and SUB, and MBR lines with no membership
            // product: they return 0 rather than the initial 1.
            if (denominator == 0)
            {
                fractionOfService = 0;
            }
            return fractionOfService;
        }
        /// <summary>
        /// Counts the months in a cycle according to the membership end mask, using
        /// TransferredNewOrderDetail.MonthsBetween, so that line must be set before calling.
        /// </summary>
        private int GetPeriodForDefaultEndMask(string strDefaultEndMask, DateTime CycleBeginDate, DateTime CycleEndDate)
        {
            int MonthsBetween = 0;

            switch (strDefaultEndMask)
            {
                case "1YRPLUS":

                    // With 1YRPLUS, a cycle that starts and ends in the same month and year counts
                    // one extra month; across months, the extra month is counted only when the
                    // cycle starts on day 1.
                    if (((CycleBeginDate.Month == CycleEndDate.Month) && (CycleBeginDate.Year == CycleEndDate.Year)))
                    {
                        MonthsBetween = TransferredNewOrderDetail.MonthsBetween(CycleBeginDate, CycleEndDate) + 1;
                    }
                    else
                    {
                        MonthsBetween = (((CycleBeginDate.Day == 1) ? TransferredNewOrderDetail.MonthsBetween(CycleBeginDate, CycleEndDate) + 1 : TransferredNewOrderDetail.MonthsBetween(CycleBeginDate, CycleEndDate)));
                    }

                    break;

                case "1YRMINUS":
                    // 1YRMINUS always counts one month more than MonthsBetween returns.
                    MonthsBetween = TransferredNewOrderDetail.MonthsBetween(CycleBeginDate, CycleEndDate) + 1;
                    break;

                default:

                    // Other masks count the extra month when the start day is not after the end
                    // day. Example: Jan 15 to Mar 20 counts MonthsBetween + 1, while Jan 25 to Mar
                    // 20 does not add the extra month.
                    if ((CycleBeginDate.Day <= CycleEndDate.Day))
                    {
                        MonthsBetween = TransferredNewOrderDetail.MonthsBetween(CycleBeginDate, CycleEndDate) + 1;
                    }
                    else
                    {
                        MonthsBetween = TransferredNewOrderDetail.MonthsBetween(CycleBeginDate, CycleEndDate);
                    }

                    break;
            }
            return MonthsBetween;
        }
        /// <summary>
        /// Clamps a date into the requested line's cycle. It returns DateTime.MinValue when there
        /// is no requested line or its subsystem is neither MBR nor SUB.
        /// </summary>
        private DateTime GetEffectiveDate(DateTime EffectiveDate)
        {
            DateTime returnDate = default;
            if (TransferRequestedDetail == null || (TransferRequestedDetail.Subsystem != "MBR" && TransferRequestedDetail.Subsystem != "SUB"))
            {
                return DateTime.MinValue;
            }
            else
            {
                // Example: for a cycle from Jan 1 to Dec 31, Mar 5 stays Mar 5, a date in the next
                // February becomes Dec 31, and a date before Jan 1 becomes Jan 1.
                if (TransferRequestedDetail.CycleEndDate <= EffectiveDate)
                {
                    returnDate = TransferRequestedDetail.CycleEndDate;
                }
                else if (EffectiveDate <= TransferRequestedDetail.CycleBeginDate)
                {
                    returnDate = TransferRequestedDetail.CycleBeginDate;
                }
                else
                {
                    returnDate = EffectiveDate;
                }
            }
            return returnDate;
        }
        /// <summary>
        /// Corrects rounding drift after a split. Any amount by which the two lines together exceed
        /// the original line is taken back from the target line. It runs only when both lines carry
        /// the same discount id.
        /// </summary>
        private void RoundAmounts(OrderDetail transferredDetail, OrderDetail transferToDetail)
        {
            if (!transferToDetail.ProductDiscountId.Equals(transferredDetail.ProductDiscountId))
            {
                return;
            }
            decimal extraTransferedUnitDiscount = 0;
            decimal extraTransferedTaxAmount = 0;
            decimal extraTransferShipAmount = 0;
            decimal extraTransferAgencyDiscountAmt = 0;

            // The original line is found by the transferred line's order line number among the
            // details of the original order master.
            var origOrderDetail = OriginalOrderDetail.OrderMaster.Details.Expand().Find(detail =>
                                     ((OrderDetail)detail).OrderLineNumber == transferredDetail.OrderLineNumber) as OrderDetail;
            if (!string.IsNullOrEmpty(transferToDetail.ProductDiscountId))
            {
                // The unit discount is corrected only when the lines carry a discount; otherwise
                // its excess stays 0.
                extraTransferedUnitDiscount = transferredDetail.ActualUnitDiscount + transferToDetail.ActualUnitDiscount - origOrderDetail.ActualUnitDiscount;
            }
            // Example: an original tax of 10.00 split into 3.34 and 6.67 leaves an excess of 0.01,
            // so the target's tax drops to 6.66 and its total falls by 0.01.
            extraTransferedTaxAmount = transferredDetail.ActualTaxAmount + transferToDetail.ActualTaxAmount - origOrderDetail.ActualTaxAmount;
            extraTransferShipAmount = transferredDetail.ActualShipAmount + transferToDetail.ActualShipAmount - origOrderDetail.ActualShipAmount;
            extraTransferAgencyDiscountAmt = transferredDetail.ActualAgencyUnitDiscount + transferToDetail.ActualAgencyUnitDiscount - origOrderDetail.ActualAgencyUnitDiscount;
            //To adjust the unit discount amount due to round up or round down
            transferToDetail.ActualTotalAmount = transferToDetail.ActualTotalAmount + extraTransferedUnitDiscount - extraTransferedTaxAmount - extraTransferShipAmount + extraTransferAgencyDiscountAmt;
            // Each excess is subtracted from the target line after its total has been adjusted,
            // with the signs following how each component enters the line total.
            transferToDetail.ActualUnitDiscount -= extraTransferedUnitDiscount;
            transferToDetail.ActualTaxAmount -= extraTransferedTaxAmount;
            transferToDetail.ActualShipAmount -= extraTransferShipAmount;
            transferToDetail.ActualAgencyUnitDiscount -= extraTransferAgencyDiscountAmt;
        }
        /// <summary>
        /// Scales a line's actual amounts by the given fraction and recomputes its extended and
        /// total amounts, then its base-currency amounts. The fraction parameter hides the
        /// FractionOfService property.
        /// </summary>
        private void AllocateLineAmounts(OrderDetail DetailLine, decimal FractionOfService)
        {
            string Currency_code;

            Currency_code = DetailLine.OrderMaster.CurrencyCode;
            // This overwrites the order master's currency with the line's own, so rounding always
            // follows the line currency.
            Currency_code = DetailLine.CurrencyCode;


            DetailLine.ActualTaxAmount = Currency.Round(FractionOfService * DetailLine.ActualTaxAmount, Currency_code);
            DetailLine.ActualUnitPrice = Currency.Round(FractionOfService * DetailLine.ActualUnitPrice, Currency_code);
            DetailLine.ActualUnitDiscount = Currency.Round(FractionOfService * DetailLine.ActualUnitDiscount, Currency_code);
            DetailLine.ActualCouponAmount = Currency.Round(FractionOfService * DetailLine.ActualCouponAmount, Currency_code);
            DetailLine.ActualShipAmount = Currency.Round(FractionOfService * DetailLine.ActualShipAmount, Currency_code);
            // Agency discount is rounded to 3 decimal places, not by the currency's rule.
            DetailLine.ActualAgencyUnitDiscount = decimal.Round(FractionOfService * DetailLine.ActualAgencyUnitDiscount, 3);
            DetailLine.ActualAdjustment = Currency.Round(DetailLine.ActualAdjustment * FractionOfService, Currency_code);
            DetailLine.ActualSpaceCreditAmount = Currency.Round(DetailLine.ActualSpaceCreditAmount * FractionOfService, Currency_code);
            DetailLine.ActualTradeForServiceAmount = Currency.Round(DetailLine.ActualTradeForServiceAmount * FractionOfService, Currency_code);

            // The extended amount is rebuilt from the already-scaled parts, so it matches them
            // after rounding. Example: a unit price of 120.00 at a fraction of 0.25 becomes 30.00
            // before quantity is applied.
            DetailLine.ActualExtendedAmount =
                              ((DetailLine.ActualUnitPrice - DetailLine.ActualUnitDiscount - DetailLine.ActualAgencyUnitDiscount) * DetailLine.OrderQuantity)
                              - DetailLine.ActualCouponAmount;
            // ActualCancellationAmount is not scaled above but is still included in the new total.
            DetailLine.ActualTotalAmount = DetailLine.ActualExtendedAmount
                + DetailLine.ActualAdjustment
                - DetailLine.ActualSpaceCreditAmount
                - DetailLine.ActualTradeForServiceAmount
                + DetailLine.ActualCancellationAmount
                + DetailLine.ActualTaxAmount
                + DetailLine.ActualShipAmount;

            // Assign base currency values
            SetBaseAmounts(DetailLine);
        }

        /// <summary>
        /// Derives each base-currency amount by dividing the actual amount by the line's Xrate and
        /// rounding in the order's base currency. It also covers fields that AllocateLineAmounts
        /// does not scale.
        /// </summary>
        private void SetBaseAmounts(OrderDetail oDetail)
        {
            string BaseCurrency = oDetail.OrderMaster.BaseCurrency;
            // When Xrate is zero or negative, nothing is recomputed and the base amounts keep
            // their previous values.
            if (oDetail.Xrate > 0)
            {
                oDetail.BaseTotalAmount = Currency.Round(oDetail.ActualTotalAmount / oDetail.Xrate, BaseCurrency);
                oDetail.BaseTaxAmount = Currency.Round(oDetail.ActualTaxAmount / oDetail.Xrate, BaseCurrency);
                oDetail.BaseShipTaxAmount = Currency.Round(oDetail.ActualShipTaxAmount / oDetail.Xrate, BaseCurrency);
                oDetail.BaseShipAmount = Currency.Round(oDetail.ActualShipAmount / oDetail.Xrate, BaseCurrency);
                oDetail.BaseAdjustment = Currency.Round(oDetail.ActualAdjustment / oDetail.Xrate, BaseCurrency);
                oDetail.BaseUnitPrice = Currency.Round(oDetail.ActualUnitPrice / oDetail.Xrate, BaseCurrency);
                oDetail.BaseUnitPriceTaxable = Currency.Round(oDetail.ActualUnitPriceTaxable / oDetail.Xrate, BaseCurrency);
                oDetail.BaseUnitDiscount = Currency.Round(oDetail.ActualUnitDiscount / oDetail.Xrate, BaseCurrency);
                oDetail.BaseExtendedAmount = Currency.Round(oDetail.ActualExtendedAmount / oDetail.Xrate, BaseCurrency);
                oDetail.BaseCancellationAmount = Currency.Round(oDetail.ActualCancellationAmount / oDetail.Xrate, BaseCurrency);
                oDetail.AgencyUnitDiscount = Currency.Round(oDetail.ActualAgencyUnitDiscount / oDetail.Xrate, BaseCurrency);
                oDetail.BaseSpaceCreditAmount = Currency.Round(oDetail.ActualSpaceCreditAmount / oDetail.Xrate, BaseCurrency);
                oDetail.BaseTradeForServiceAmount = Currency.Round(oDetail.ActualTradeForServiceAmount / oDetail.Xrate, BaseCurrency);
                oDetail.BaseVatTaxAmount = Currency.Round(oDetail.ActualVatTaxAmount / oDetail.Xrate, BaseCurrency);
                oDetail.BaseCouponAmount = Currency.Round(oDetail.ActualCouponAmount / oDetail.Xrate, BaseCurrency);
                oDetail.BaseSalesTaxAmount = Currency.Round(oDetail.ActualSalesTaxAmount / oDetail.Xrate, BaseCurrency);
            }



        }
        #endregion

        #endregion

        #region PayMethod

        /// <summary>
        /// Copies credit-card auto-pay details to the target line. This happens only when both
        /// lines use CC auto-pay and the source line has card info.
        /// </summary>
        protected void UpdatePayMethod(OrderDetail transferredDetail, OrderDetail transferToDetail)
        {
            if (transferToDetail.AutoPayMethodCode == "CC" &&
                transferredDetail.AutoPayMethodCode == "CC")
            {
                if (transferredDetail.CreditCardInfo != null)
                {
                    if (transferToDetail.CreditCardInfo == null)
                    {
                        // A missing card record on the target is added as a child first, then read
                        // back through CreditCardInfo.
                        transferToDetail.Children["CreditCardInfo"].Add();
                    }
                    OrderDetailCCInfo ccInfo = transferToDetail.CreditCardInfo;
                    ccInfo.CustomerCreditCardProfileId = transferredDetail.CreditCardInfo.CustomerCreditCardProfileId;
                    ccInfo.ReceiptTypeCode = transferredDetail.CreditCardInfo.ReceiptTypeCode;
                    // Renewal to card is kept only when the source had it, the target is MBR or
                    // SUB, and the target product is renewable.
                    transferToDetail.RenewToCCFlag = (transferredDetail.RenewToCCFlag &&
                                                  Utilities.StringInArr(transferToDetail.Subsystem, new[] { "MBR", "SUB" }) && transferToDetail.Product.RenewableFlag);
                }
            }
        }
        #endregion

        #region sethelper
        /// <summary>
        /// Fills TransferProcessInfo with source and target details: the original order and line,
        /// the requested line, and the new line. TargetOrderMaster must already be set, because its
        /// bill-to customer name is read.
        /// </summary>
        protected void SetTransferProcessDTOValues()
        {
            TransferProcessInfo.SourceOrderNumber = TransferInput.OrderNumber;
            TransferProcessInfo.SourceOrderLine = TransferInput.OrderLineNumber;
            TransferProcessInfo.TransferDate = TransferInput.TransferDate;

            //getting source orderLine information
            TransferProcessInfo.SourceBillCustomerId = OriginalOrderMaster.BillMasterCustomerId;
            TransferProcessInfo.SourceBillSubCustomerId = OriginalOrderMaster.BillSubCustomerId;
            TransferProcessInfo.SourceBillCustomerName = OriginalOrderMaster.BillToCustomer.LastFirstName;
            TransferProcessInfo.SourceShipCustomerId = OriginalOrderMaster.ShipMasterCustomerId;
            TransferProcessInfo.SourceShipSubCustomerId = OriginalOrderMaster.ShipSubCustomerId;
            TransferProcessInfo.SourceShipCustomerName = OriginalOrderMaster.ShipToCustomer.LastFirstName;
            TransferProcessInfo.OriginalOrderMasters = OriginalOrderMaster.Container as OrderMasters;
            TransferProcessInfo.SourceRateStructure = OriginalOrderDetail.RateStructure;
            TransferProcessInfo.SourceRateCode = OriginalOrderDetail.RateCode;
            TransferProcessInfo.SourceMarketCode = OriginalOrderDetail.MarketCode;
            TransferProcessInfo.SourceMarketCodeDesc = OriginalOrderDetail.MarketCodeInfo != null ? OriginalOrderDetail.MarketCodeInfo.Description : string.Empty;
            TransferProcessInfo.SourceDiscount = SourceDiscount != null ? SourceDiscount.ProductDiscountId : string.Empty;
            TransferProcessInfo.TargetDiscount = TransferredNewOrderDetail.ProductDiscountId;
            TransferProcessInfo.SourceProductName = OriginalOrderDetail.Product.LongName;
            // The new ship customer becomes the new bill customer only when a ship id is supplied
            // and UseShipCustomerAsBillCustomerForNewOrder is set; otherwise the original bill
            // customer is kept.
            TransferProcessInfo.NewBillCustomerId = (string.IsNullOrEmpty(TransferInput.NewShipCustomerId) ||
                                                     !TransferInput.UseShipCustomerAsBillCustomerForNewOrder)
                                                        ? OriginalOrderMaster.BillMasterCustomerId
                                                        : TransferInput.NewShipCustomerId;
            TransferProcessInfo.NewBillSubCustomerId = (string.IsNullOrEmpty(TransferInput.NewShipCustomerId) || !TransferInput.UseShipCustomerAsBillCustomerForNewOrder)
                                                            ? OriginalOrderMaster.BillSubCustomerId
                                                            : TransferInput.NewSubShipCustomerId;
            TransferProcessInfo.NewBillCustomerName = TransferProcessInfo.TargetOrderMaster.BillToCustomer.LastFirstName;

            // Unlike the bill fields, only a null ship id falls back to the original line's ship
            // customer.
            TransferProcessInfo.NewShipCustomerId = TransferInput.NewShipCustomerId == null ? OriginalOrderDetail.ShipMasterCustomerId : TransferInput.NewShipCustomerId;
            TransferProcessInfo.NewShipSubCustomerId = TransferInput.NewShipCustomerId == null ? OriginalOrderDetail.ShipSubCustomerId : TransferInput.NewSubShipCustomerId;
            TransferProcessInfo.NewShipCustomerName = TransferredNewOrderDetail.ShipCustomer.LastFirstName;
            TransferProcessInfo.TargetRateStructure = TransferredNewOrderDetail.RateStructure;
            TransferProcessInfo.TargetRateCode = TransferredNewOrderDetail.RateCode;
            TransferProcessInfo.TargetMarketCode = TransferredNewOrderDetail.MarketCode;
            TransferProcessInfo.TargetMarketCodeDesc = TransferredNewOrderDetail.MarketCodeInfo != null ? TransferredNewOrderDetail.MarketCodeInfo.Description : string.Empty;
            TransferProcessInfo.TargetProductName = TransferredNewOrderDetail.Product.LongName;
            TransferProcessInfo.TargetProductCode = TransferredNewOrderDetail.Product.ProductCode;
            TransferProcessInfo.TargetParentProduct = TransferredNewOrderDetail.Product.ParentProduct;
            // TargetLineStartIssue set here is what GetFractionOfService uses for TransferFrom
            // subscription proration when the new-line shortcut does not apply.
            TransferProcessInfo.TargetLineStartIssue = TransferredNewOrderDetail.StartIssue;
            TransferProcessInfo.TargetLineEndIssue = TransferredNewOrderDetail.EndIssue;
            // A NewProductId of 0 means the product does not change, so the requested line's
            // product is recorded.
            TransferProcessInfo.TargetProductId = (TransferInput.NewProductId == 0) ?
                TransferRequestedDetail.ProductId : TransferInput.NewProductId;
            TransferProcessInfo.NewParentOrderLine = TransferredNewOrderDetail.OrderLineNumber;
            TransferProcessInfo.TargetEndDate = TransferredNewOrderDetail.CycleEndDate;
            TransferProcessInfo.TargetBeginDate = TransferredNewOrderDetail.CycleBeginDate;
            TransferProcessInfo.SourceBeginDate = TransferRequestedDetail.CycleBeginDate;
            TransferProcessInfo.SourceEndDate = TransferRequestedDetail.CycleEndDate;
            // The auto-calculated rate structure and code are kept apart from TransferProcessInfo.
            // TransferEditsExists compares the TransferProcessInfo copies against an edited
            // record.
            TransferProcessInfo.IsPriceUpdateRequired = IsPriceUpdateRequired();
            TargetAutoCalculatedRateStructure = TransferredNewOrderDetail.RateStructure;
            TargetAutoCalculatedRateCode = TransferredNewOrderDetail.RateCode;
            // The new unit price is reset to zero on each call.
            TransferProcessInfo.NewUnitPrice = decimal.Zero;
        }

        #endregion

        #region TransferEditsExists
        /// <summary>
        /// Reports whether the edited transfer record differs from the current one in dates, rate
        /// structure, rate code, updated price, or, when proration is allowed, the prorate choice.
        /// </summary>
        protected bool TransferEditsExists(TransferDTO EditedTransferProcessInfo)
        {
            // A change to ProrateNewOrder counts as an edit only when CanProrateTransfer is true
            // on the current record.
            return (TransferProcessInfo.TargetBeginDate != EditedTransferProcessInfo.TargetBeginDate
                            || TransferProcessInfo.TargetEndDate != EditedTransferProcessInfo.TargetEndDate
                            || TransferProcessInfo.TargetRateStructure != EditedTransferProcessInfo.TargetRateStructure
                            || TransferProcessInfo.TargetRateCode != EditedTransferProcessInfo.TargetRateCode
                            || (TransferProcessInfo.CanProrateTransfer && TransferProcessInfo.ProrateNewOrder != EditedTransferProcessInfo.ProrateNewOrder)
                            || TransferProcessInfo.UpdatedNewLinePrice != EditedTransferProcessInfo.UpdatedNewLinePrice);
        }

        #endregion
    }
}
