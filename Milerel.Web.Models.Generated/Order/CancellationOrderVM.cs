/*
 * Carries a whole order's cancellation request: the order header, the reason and recognition
 * method codes, comments, and choices such as removing cancellation fees or writing off the
 * balance. It also holds order totals for invoiced, paid, adjusted, refunded, recognised and
 * remaining amounts, each with a display string. Lines are split between
 * CancellationLineDetailList and DoNotCancelLineDetailList, and both hold CancellationLineDetail.
 * The order-level reason and method codes sit beside the per-line codes kept on each
 * CancellationLineDetail.
 */
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Generated.Order
{
    [Serializable]
    public partial class CancellationOrderVM : BaseSharedViewModel
    {
        /// <summary>
        /// Starts all four lists empty and sets ApplyToSelectedLineItems to false explicitly. It
        /// therefore reads false on a new object, while the other bool? flags start null.
        /// </summary>
        public CancellationOrderVM()
        {
            CancellationReasonList = new List<LookUpTypeViewModel>();
            RecognitionMethodCodeList = new List<LookUpTypeViewModel>();
            CancellationLineDetailList = new List<CancellationLineDetail>();
            DoNotCancelLineDetailList = new List<CancellationLineDetail>();
            ApplyToSelectedLineItems = false;
        }

        public string OrderNumber { get; set; }
        public DateTime OrderDate { get; set; }
        public string BillToLabelName { get; set; }
        public DateTime ProEffectiveDate { get; set; }
        /// <summary>
        /// A plain bool, so it defaults to false; WriteOffAllBalance below is bool? and starts
        /// null.
        /// </summary>
        public bool RemoveCancellationFees { get; set; }
        public string CancellationReasonCode { get; set; }
        public string RecognitionMethodCode { get; set; }
        public bool? WriteOffAllBalance { get; set; }
        public string Comments { get; set; }
        public List<LookUpTypeViewModel> CancellationReasonList { get; set; }
        public List<LookUpTypeViewModel> RecognitionMethodCodeList { get; set; }
        public List<CancellationLineDetail> CancellationLineDetailList { get; set; }
        public List<CancellationLineDetail> DoNotCancelLineDetailList { get; set; }
        public decimal TotalInvoicedAmount { get; set; }
        public decimal TotalPaidAmount { get; set; }
        public decimal TotalAdjustmentsAmount { get; set; }
        /// <summary>
        /// The class stores each decimal total and its Str twin separately and computes neither
        /// from the other, so whoever changes a total must reset its text too.
        /// </summary>
        public decimal TotalWriteOffAmount { get; set; }
        public string TotalWriteOffAmountStr { get; set; }
        public decimal TotalTaxAmount { get; set; }
        public decimal TotalCancellationFeesAmount { get; set; }
        public decimal TotalAlreadyRefundAmount { get; set; }
        public decimal TotalShippingAmountRechargedAmount { get; set; }
        public decimal TotalRecognizedforServiceAmount { get; set; }
        public decimal TotalBalanceAmount { get; set; }
        public string TotalInvoicedAmountStr { get; set; }
        public string TotalPaidAmountStr { get; set; }
        public string TotalAdjustmentsAmountStr { get; set; }
        public string TotalTaxAmountStr { get; set; }
        public string TotalCancellationFeesAmountStr { get; set; }
        public string TotalAlreadyRefundAmountStr { get; set; }
        public string TotalShippingAmountRechargedAmountStr { get; set; }
        public string TotalRecognizedforServiceAmountStr { get; set; }
        public string TotalBalanceAmountStr { get; set; }
        public bool? HasMoreRecords { get; set; }
        public bool? ApplyToSelectedLineItems { get; set; }
        public bool? UpdateSelectedLineItems { get; set; }
        public int EditLineNumber { get; set; }
        public bool? IsINVProductExists { get; set; }
        /// <summary>
        /// These two outcome flags are plain bool and start false, unlike the nullable flags above
        /// them.
        /// </summary>
        public bool IsValidationIssuesExists { get; set; }
        public bool IsOrderCancelledSucessfully { get; set; }
        public bool? RecomputeDiscount { get; set; }
        public bool? ReadOnlyRecomputeDiscount { get; set; }
        public string DRATATIXExitInterviewComments { get; set; }
    }
}
