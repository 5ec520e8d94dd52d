/*
 * Extends the base cancellation helper so that order lines whose product account recognizes
 * revenue daily skip the base amount initialization, base-amount setting and FND reset, and use
 * their requested proration date as the cancellation effective date. It also maintains the
 * community OrderDetail's UpdateAttendanceOnCancellation flag. The flag is set to true after base
 * transactions are created for posted, non-terminating cancellations whose recognition status
 * isn't "C". It is cleared when a distributed AR transaction has type code "7". After
 * recalculation, exit interview comments from the community cancellation detail DTOs are copied
 * onto the matching order lines. IsNotDailyRevenueRecognized is the shared test behind every
 * daily-recognition branch.
 */
using System;
using TIMSS.Common;
using Milerel.API.Core;
using TIMSS.Enumerations;
using Milerel.API.Base.OrderInfo;
using Milerel.Logging;
using Milerel.API.Base.ProductInfo;
using Milerel.API.Generated.OrderInfo;
namespace Milerel.API.Community.OrderInfo
{
    [Serializable]
    public class CancellationHelper : Milerel.API.Base.OrderInfo.CancellationHelper
    {
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Community");
        /// <summary>
        /// Holds the product account from the most recent GetProductAccount call; each lookup
        /// overwrites it, and the shown code uses only the returned value.
        /// </summary>
        private Milerel.API.Generated.ProductInfo.ProductAccount _productAccount;

        protected override void CreateCancellationTransactionsAndUpdateOrderValues(Milerel.API.Base.OrderInfo.OrderDetail orderDetail, Milerel.API.Base.OrderInfo.CancellationDetailDTO cancelDetail)
        {
            // The base transactions and order values are created first, and the attendance flag is
            // set afterwards.
            base.CreateCancellationTransactionsAndUpdateOrderValues(orderDetail, cancelDetail);
            
            //Check Invoice Posted 
            if (orderDetail is OrderDetail)
            {
                // Only posted invoices are considered; a null cancel detail or an unposted line
                // leaves the flag as it was.
                if (cancelDetail != null && orderDetail.InvoicePostedFlag)
                {
                    //If Standing order terminate, No need to UpdateAttendanceOnCancellation 
                    if(!this.Cancellation.IsTerminateStandingOrder)
                    {
                        // A recognition status equal to "C" under StringsEqual leaves the flag
                        // alone; any other status sets it to true.
                        if (!TIMSS.Common.Utilities.StringsEqual(orderDetail.RecognitionStatusCode, "C"))
                        {
                            //UpdateAttendanceOnCancellation value has to be reset 
                            (orderDetail as OrderDetail).UpdateAttendanceOnCancellation = true;
                        }
                    }
                }
            }

            
         }

        public override Milerel.API.Base.OrderInfo.CancellationProcessResult RecalculateCancellationAmount(Milerel.API.Base.OrderInfo.CancellationDTO oCancellation, Milerel.API.Base.OrderInfo.OrderMaster oOrderMaster, Milerel.API.Base.OrderInfo.OrderMaster computableOrder)
        {
            // The base does the recalculation, and this override only adds exit comments to its
            // result before returning it unchanged.
            Milerel.API.Base.OrderInfo.CancellationProcessResult cpr = base.RecalculateCancellationAmount(oCancellation, oOrderMaster, computableOrder);

            // Comments are copied only when the base produced a cancellation value; with a null
            // value, no order detail is touched.
            if (cpr.CancellationValue != null)
            {
                foreach (Milerel.API.Base.OrderInfo.CancellationDetailDTO cancelDetail in this.Cancellation.CancellationDetails)
                {
                    // Searches the expanded details of the cancellation order for the line with
                    // the same order line number, then casts the match to the community
                    // OrderDetail.
                    OrderDetail detail = CancellationOrderMaster.Details.Expand().Find(a => a.OrderLineNumber == cancelDetail.OrderLineNumber) as OrderDetail;

                    // Each cancellation detail is cast to the community DTO; null or empty
                    // comments keep the line's existing DRATATIXExitComments.
                    if (!string.IsNullOrEmpty(((CancellationDetailDTO)cancelDetail).ExitInterviewComments))
                    {
                        detail.DRATATIXExitComments = ((CancellationDetailDTO)cancelDetail).ExitInterviewComments;
                    }
                }
            }
            
            return cpr;
        }

        protected override void InitializeAmounts(Milerel.API.Base.OrderInfo.OrderDetail orderDetail)
        {
            // Daily-recognized lines skip the base initialization, so their amounts stay as they
            // are during this step.
            if (IsNotDailyRevenueRecognized(orderDetail))
            {
                base.InitializeAmounts(orderDetail);
            }
        }

        /// <summary>
        /// Returns false only when the subsystem is MTG, the product type is F, and the product
        /// account for the day before the cycle begin date has recognition method DAILY; any other
        /// line, or a missing account, returns true.
        /// </summary>
        private bool IsNotDailyRevenueRecognized(Milerel.API.Base.OrderInfo.OrderDetail orderDetail)
        {
            if (TIMSS.Common.Utilities.StringsEqual(orderDetail.Subsystem, "MTG") && TIMSS.Common.Utilities.StringsEqual(orderDetail.ProductTypeCode, "F"))
            {
                Milerel.API.Generated.ProductInfo.ProductAccount account = GetProductAccount(orderDetail);
                if (account != null && TIMSS.Common.Utilities.StringsEqual(account.RevenueRecogMethodCode, "DAILY"))
                {
                    return false;
                }
            }
            return true;
        }

        protected override void SetBaseAmounts(Milerel.API.Base.OrderInfo.OrderDetail orderDetail)
        {
            // Same gate as InitializeAmounts: an MTG line of type F with a DAILY account keeps its
            // base amounts unchanged.
            if (IsNotDailyRevenueRecognized(orderDetail))
            {
                base.SetBaseAmounts(orderDetail);
            }
        }

        protected override void ResetFNDOrderDetail(Milerel.API.Base.OrderInfo.OrderDetail orderDetail)
        {
            // Daily-recognized lines are not reset by the base FND reset.
            if (IsNotDailyRevenueRecognized(orderDetail))
            {
                base.ResetFNDOrderDetail(orderDetail);
            }
        }

        private Milerel.API.Generated.ProductInfo.ProductAccount GetProductAccount(Milerel.API.Base.OrderInfo.OrderDetail orderDetail)
        {
            // Uses the account effective on the day before CycleBeginDate; for example, a cycle
            // beginning on the 1st of a month takes the account valid on the last day of the
            // previous month.
            _productAccount =  orderDetail.GetProductAccountForDate(orderDetail.CycleBeginDate.AddDays(-1));
            return _productAccount;
        }

        protected override void DistributeTransaction(Milerel.API.Base.OrderInfo.OrderDetail orderDetail, long farTxnNo, bool recognitionCompleteFlag, Milerel.API.Base.OrderInfo.CancellationDetailDTO cancelDetail)
        {
            Milerel.API.Generated.AccountingInfo.ARTransaction arTransaction = null;
            // Finds the AR transaction by its number among the expanded transactions of the
            // cancellation order.
            arTransaction = CancellationOrderMaster.Transactions.Expand().Find(a => a.ARTransactionNumber == farTxnNo);

            if (orderDetail is OrderDetail)
            {
                // Type code "7" clears the attendance flag before the base distributes the
                // transaction; other codes leave it as set earlier.
                if (arTransaction.TransactionTypeCode == "7")
                    (orderDetail as OrderDetail).UpdateAttendanceOnCancellation = false;
            }

            base.DistributeTransaction(orderDetail, farTxnNo, recognitionCompleteFlag, cancelDetail);

        }

        protected override void SetOrderDetailStatus(Milerel.API.Base.OrderInfo.OrderDetail orderDetail, Milerel.API.Base.OrderInfo.CancellationDetailDTO cancelDetail)
        {
            base.SetOrderDetailStatus(orderDetail, cancelDetail);

            // After the base sets the status, a daily-recognized line's effective date is replaced
            // by its requested proration date.
            if (IsNotDailyRevenueRecognized(orderDetail) == false)
            {
                cancelDetail.CancellationDetailEffectiveDate = cancelDetail.RequestedProrationDate;
            }

            if (orderDetail is OrderDetail)
            {
                // PRORATE copies the detail's effective date, possibly replaced just above, onto
                // the order line; RECOGNIZEALL sets DateTime.MaxValue; any other code leaves
                // CancellationEffectiveDate unchanged.
                if (cancelDetail.RequestedRecognitionCode == "PRORATE")
                    (orderDetail as OrderDetail).CancellationEffectiveDate = cancelDetail.CancellationDetailEffectiveDate;
                else if (cancelDetail.RequestedRecognitionCode == "RECOGNIZEALL")
                    (orderDetail as OrderDetail).CancellationEffectiveDate = DateTime.MaxValue;
            }
        }

        protected override void AddNewCancellationDetails(bool TerminateStandingOrder, bool IncludeStandingOrderUnshippedLines)
        {
            // The base adds the cancellation details first; the loop then adjusts dates on every
            // detail now in the list.
            base.AddNewCancellationDetails(TerminateStandingOrder, IncludeStandingOrderUnshippedLines);

            foreach (Milerel.API.Base.OrderInfo.CancellationDetailDTO line in Cancellation.CancellationDetails)
            {
                // This lookup searches the cancellation order's Details directly, without the
                // Expand call used in RecalculateCancellationAmount.
                Milerel.API.Base.OrderInfo.OrderDetail orderDetail = (Milerel.API.Base.OrderInfo.OrderDetail)this.CancellationOrderMaster.Details.Find(O => O.OrderLineNumber == line.OrderLineNumber);

                if (IsNotDailyRevenueRecognized(orderDetail) == false)
                {
                    // A daily-recognized line starts with its requested proration date as its
                    // effective date.
                    line.CancellationDetailEffectiveDate = line.RequestedProrationDate;
                }
            }
        }
    }
}
