/*
 * Describes one order line a receipt was applied to, with order, product, bill-to and ship-to
 * customer identifiers, the line amount and balance, and the receipt amount and status.
 */
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.Shared.Financials
{
    [Serializable]
    public class ReceiptReviewDetailViewModel : BaseViewModel
    {
        public int Index { get; set; }
        public string OrderNumber { get; set; }
        public int OrderLineNumber { get; set; }
        /// <summary>
        /// A string, not a bool, so whatever text the filler uses is what marks an unapplied
        /// receipt line.
        /// </summary>
        public string IsUnappliedReceipt { get; set; }
        public string DisplayOrderNumber { get; set; }
        public string ProductCode { get; set; }
        public string ProductName { get; set; }
        public string ProductDescr { get; set; }
        public string OrderBillMasterCustomerId { get; set; }
        /// <summary>
        /// The sub customer IDs are long here, while PayOpenBalanceDetailViewModel holds
        /// BillSubCustomerId as an int.
        /// </summary>
        public long OrderBillSubCustomerId { get; set; }
        public string OrderLineShipMasterCustomerId { get; set; }
        public long OrderLineShipSubCustomerId { get; set; }
        public string OrderLineShipCustomerName { get; set; }
        public string OrderLineBillCustomerName { get; set; }
        public string OrderLineShipCustomerId { get; set; }
        public string OrderLineBillCustomerId { get; set; }
        public decimal OrderLineAmount { get; set; }
        public decimal OrderLineBalance { get; set; }
        /// <summary>
        /// Each Str property is set separately from its decimal; nothing here formats one from the
        /// other.
        /// </summary>
        public string OrderLineBalanceStr { get; set; }

        public decimal ReceiptAmount { get; set; }
        public string ReceiptAmountStr { get; set; }
        public string ReceiptStatus { get; set; }
        public string ReceiptStatusDesc { get; set; }
        public string Subsystem { get; set; }
        
    }
}
