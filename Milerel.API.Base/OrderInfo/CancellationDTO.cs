/*
 * Holds a cancellation request for one order: header values such as the order number, date and
 * currency, flags, and a list of CancellationDetailDTO lines. Every Total property is recomputed
 * on each read. It filters the lines to those with both IsSelectedForCancellation and CanCancel
 * true and sums one line field, so the totals follow any change to the lines without being stored.
 * CancellationDetails must be assigned before any total is read.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Milerel.API.Generated.OrderInfo;

namespace Milerel.API.Base.OrderInfo
{
    /// <summary>
    /// Marked serializable, as are the detail, tax and result classes it is used with.
    /// </summary>
    [Serializable]
    public class CancellationDTO
    {
        #region Properties
        public string OrderNumber { get; set; }

        public DateTime CancellationDate { get; set; }

        public string InvoiceCurrency { get; set; }

        public bool DefaultWriteOffFlag { get; set; }
        public bool RequestedRecomputeDiscountFlag { get; set; }
        public bool IsRecomputeDiscountReadOnly { get; set; }

        /// <summary>
        /// Both filters must pass, so a selected line with CanCancel false adds nothing. For
        /// example, selected lines with RequestedShipAmount 5 and 7, where the 7 line is not
        /// cancellable, give 5 rather than 12. An empty list gives 0.
        /// </summary>
        public decimal TotalShipAmount
        {
            get
            {
                // Where throws ArgumentNullException if CancellationDetails was never assigned,
                // since the class creates no default list.
                return this.CancellationDetails
                    .Where(a => a.IsSelectedForCancellation && a.CanCancel)
                    .Sum(a => a.RequestedShipAmount);
            }
        }

        public decimal TotalInvoicedAmount
        {
            get
            {
                return this.CancellationDetails
                    .Where(a => a.IsSelectedForCancellation && a.CanCancel)
                    .Sum(a => a.LineInvoicedAmount);
            }
        }

        public decimal TotalPaidAmount
        {
            get
            {
                return this.CancellationDetails
                    .Where(a => a.IsSelectedForCancellation && a.CanCancel)
                    .Sum(a => a.LinePaidAmount);
            }
        }

        public decimal TotalAdjustmentAmount
        {
            get
            {
                return this.CancellationDetails
                    .Where(a => a.IsSelectedForCancellation && a.CanCancel)
                    .Sum(a => a.LineAdjustmentAmount);
            }
        }

        public decimal TotalWriteOffAmount
        {
            get
            {
                return this.CancellationDetails
                    .Where(a => a.IsSelectedForCancellation && a.CanCancel)
                    .Sum(a => a.LineWriteOffAmount);
            }
        }

        public decimal TotalRefundedAmount
        {
            get
            {
                return this.CancellationDetails
                    .Where(a => a.IsSelectedForCancellation && a.CanCancel)
                    .Sum(a => a.LineRefundedAmount);
            }
        }

        public decimal TotalBalanceAmount
        {
            get
            {
                return this.CancellationDetails
                    .Where(a => a.IsSelectedForCancellation && a.CanCancel)
                    .Sum(a => a.LineBalanceAmount);
            }
        }

        /// <summary>
        /// Sums the requested fee of each line, not LineDefaultCancellationFeeAmount.
        /// </summary>
        public decimal TotalCancellationFeeAmount
        {
            get
            {
                return this.CancellationDetails
                    .Where(a => a.IsSelectedForCancellation && a.CanCancel)
                    .Sum(a => a.RequestedLineCancellationFeeAmount);
            }
        }

        public decimal TotalRevenueAmount
        {
            get
            {
                return this.CancellationDetails
                    .Where(a => a.IsSelectedForCancellation && a.CanCancel)
                    .Sum(a => a.LineRevenueAmount);
            }
        }

        public decimal TotalTaxAmount
        {
            get
            {
                return this.CancellationDetails
                    .Where(a => a.IsSelectedForCancellation && a.CanCancel)
                    .Sum(a => a.LineTaxAmount);
            }
        }

        /// <summary>
        /// Sums RequestedLineWriteOffAmount, whereas TotalWriteOffAmount sums LineWriteOffAmount;
        /// keep the two apart when changing either.
        /// </summary>
        public decimal TotalDefaultWriteOffAmount
        {
            get
            {
                return this.CancellationDetails
                    .Where(a => a.IsSelectedForCancellation && a.CanCancel)
                    .Sum(a => a.RequestedLineWriteOffAmount);
            }
        }

        /// <summary>
        /// Sums LineCancellationBalance, separately from TotalBalanceAmount, which sums
        /// LineBalanceAmount.
        /// </summary>
        public decimal TotalCancellationBalance
        {
            get
            {
                return this.CancellationDetails
                    .Where(a => a.IsSelectedForCancellation && a.CanCancel)
                    .Sum(a => a.LineCancellationBalance);
            }
        }

        /// <summary>
        /// The lines every total reads; entries that are not selected or not cancellable stay in
        /// the list, but the totals ignore them.
        /// </summary>
        public List<CancellationDetailDTO> CancellationDetails { get; set; }

        /// <summary>
        /// Indicates if this cancellation is done on the standing order
        /// </summary>
        public bool IsTerminateStandingOrder { get; set; }
        /// <summary>
        /// Indicates if this cancellation should cancel the unprocessed lines of SO which found in the original order, 
        /// when IsTerminateStandingOrder is true
        /// </summary>
        public bool IncludeStandingOrderUnshippedLines { get; set; }
        public bool IsReturnMode { get; set; }
        #endregion
    }
}
