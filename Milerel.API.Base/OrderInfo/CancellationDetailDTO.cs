/*
 * Describes one order line within a cancellation: its selection state and validity, its accounts,
 * its current money amounts, its values before cancellation and the Requested values a caller
 * supplies. CancellationDTO reads the Requested ship, fee and write-off amounts and several Line
 * amounts from each entry, but only where IsSelectedForCancellation and CanCancel are both true.
 * The class holds data only and runs no checks of its own.
 */
using System;
using System.Collections.Generic;
using Milerel.API.Generated.OrderInfo;

namespace Milerel.API.Base.OrderInfo
{
    [Serializable]
    public class CancellationDetailDTO
    {
        /// <summary>
        /// Kept apart from OrderLineNumber and ParentLineNumber; nothing here ties the three
        /// together, so callers decide how they relate.
        /// </summary>
        public int LineNoRequestedForCancellation { get; set; }
        public CancelMode CancellationMode { get; set; }
        /// <summary>
        /// Only lines with this flag and CanCancel both true feed the parent totals; setting one
        /// without the other leaves the line out.
        /// </summary>
        public bool IsSelectedForCancellation { get; set; }
        /// <summary>
        /// Like TaxDetails and ShipTaxDetails, this list has no initializer and stays null until a
        /// caller assigns it.
        /// </summary>
        public List<int> SubLines { get; set; }
        public int ParentLineNumber { get; set; }
        /// <summary>
        /// IsCancellationValid and InvalidCancellationReason are not consulted by the parent
        /// totals; only CanCancel is.
        /// </summary>
        public bool IsCancellationValid { get; set; }
        public string InvalidCancellationReason { get; set; }
        public bool CanCancel { get; set; }

        public bool IsProformaCancellation { get; set; }
        public int OrderLineNumber { get; set; }

        public bool IsCancellationFeeReadOnly { get; set; }
        public decimal FractionOfService { get; set; }
        public DateTime SaleDate { get; set; }
        public string ARAccount { get; set; }
        public string WriteOffAccount { get; set; }
        public string ARCompany { get; set; }
        public string WriteoffCompany { get; set; }
        public string CancellationAccount { get; set; }
        public decimal LineBalanceAmount { get; set; }
        public decimal LineDefaultWriteOffAmount { get; set; }
        public decimal LineDefaultCancellationFeeAmount { get; set; }
        public decimal LineTotalAmont { get; set; }
        public decimal LineRevenueAmount { get; set; }
        public decimal LineTaxAmount { get; set; }
        /// <summary>
        /// Actual and Base amounts come in matching pairs for the same components (ship tax, VAT,
        /// sale tax, coupon, discount, agency discount, shipping); this class does not convert
        /// between them.
        /// </summary>
        public decimal ActualLineShipTaxAmount { get; set; }
        public decimal ActualLineVatTaxAmount { get; set; }
        public decimal ActualLineSaleTaxAmount { get; set; }
        public decimal ActualLineCoupopnAmount { get; set; }
        public decimal ActualLineDiscountAmount { get; set; }
        public decimal ActualLineAgencyDiscountAmount { get; set; }
        public decimal ActualLineShippingAmount { get; set; }
        public decimal BaseLineTaxAmount { get; set; }
        public decimal BaseLineShipTaxAmount { get; set; }
        public decimal BaseLineVatTaxAmount { get; set; }
        public decimal BaseLineSaleTaxAmount { get; set; }
        public decimal BaseLineCoupopnAmount { get; set; }
        public decimal BaseLineDiscountAmount { get; set; }
        public decimal BaseLineAgencyDiscountAmount { get; set; }
        public decimal BaseLineShippingAmount { get; set; }

        /// <summary>
        /// Per-tax breakdown of the line as TaxDetail entries; ShipTaxDetails holds the same kind
        /// of entries for the shipping tax.
        /// </summary>
        public List<TaxDetail> TaxDetails { get; set; }

        public List<TaxDetail> ShipTaxDetails { get; set; }

        /// <summary>
        /// These five Line amounts feed TotalPaidAmount, TotalRefundedAmount,
        /// TotalAdjustmentAmount, TotalWriteOffAmount and TotalInvoicedAmount on CancellationDTO.
        /// </summary>
        public decimal LinePaidAmount { get; set; }
        public decimal LineRefundedAmount { get; set; }
        public decimal LineAdjustmentAmount { get; set; }
        public decimal LineWriteOffAmount { get; set; }
        public decimal LineInvoicedAmount { get; set; }
        public string Subsystem { get; set; }
        public string ProductTypeCode { get; set; }
        public string OriginalLineStatusCode { get; set; }
        public string OriginalFulFillStatusCode { get; set; }
        public decimal SuggestedCreditAmount { get; set; }
        /// <summary>
        /// Summed into CancellationDTO.TotalCancellationBalance.
        /// </summary>
        public decimal LineCancellationBalance { get; set; }
        public decimal RoundingCorrectionValue { get; set; }
        public DateTime CancellationDetailEffectiveDate { get; set; }

        public bool CanShowReturnToInventory { get; set; }
        public bool ReturnToInventoryFlag { get; set; }
        public long OriginalQuantity { get; set; }
        public decimal OriginalLineDiscountAmount { get; set; }
        public decimal OriginalLineAmount { get; set; }
        public decimal OriginalLineAdjustment { get; set; }
        public decimal OriginalCancellationFee { get; set; }
        public decimal OriginalLineTaxAmount { get; set; }
        public string OriginalBin { get; set; }
        public string OriginalWarehouse { get; set; }
        public decimal Xrate { get; set; }
        public decimal DefaultShipAmount { get; set; }
        public string DefaultReturnComment { get; set; }

        public decimal PreviousDefaultCancellationFeeAmount { get; set; }
        public decimal ActualAdjustmentAmount { get; set; }
        public decimal RemainingProductAmount { get; set; }
        public decimal ReceiptTotalAmount { get; set; }
        public decimal ReturnShippingTaxAmount { get; set; }
        public decimal NewLineTotalAmount { get; set; }
        public decimal NewLineDiscountAmount { get; set; }
        public decimal AccountReceivableAmount { get; set; }
        public decimal AccountPayableAmount { get; set; }

        public decimal ReturnRefundAmount { get; set; }
        public decimal ReturnLeftOnAccountAmount { get; set; }
        public bool RequestedReturnToInventoryFlag { get; set; }
        /// <summary>
        /// Of the Requested values, RequestedShipAmount, RequestedLineCancellationFeeAmount and
        /// RequestedLineWriteOffAmount feed the parent totals.
        /// </summary>
        public decimal RequestedShipAmount { get; set; }
        public string RequestedWarehouse { get; set; }
        public string RequestedBin { get; set; }
        public long RequestedReturnQuantity { get; set; }
        public decimal RequestedRefundAmount { get; set; }
        public decimal RequestedLineCancellationFeeAmount { get; set; }
        public decimal RequestedLineWriteOffAmount { get; set; }
        public DateTime RequestedProrationDate { get; set; }
        public string RequestedReasonCode { get; set; }
        public string RequestedRecognitionCode { get; set; }
        public bool RequestedWriteOffFlag { get; set; }
        public string RequestedComment { get; set; }
    }
}
