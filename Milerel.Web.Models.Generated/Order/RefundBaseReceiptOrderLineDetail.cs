/*
 * Holds one receipt against which a refund may be taken: the order header, receipt number, date
 * and type, and the paid and still-available amounts with display text. It also holds the refund
 * amount, comments, payor name, formatted address and customer ids. The check and credit card
 * refund line classes derive from it.
 */
using Milerel.Web.Models.Shared;
using System;

namespace Milerel.Web.Models.Generated.Order
{
    [Serializable]
    public partial class RefundBaseReceiptOrderLineDetail : BaseSharedViewModel
    {
        public int Index { get; set; }
        public string OrderNumber { get; set; }
        public DateTime OrderDate { get; set; }
        public string BillToLabelName { get; set; }
        public long ReceiptNum { get; set; }
        public DateTime ReceiptDate { get; set; }
        public string ReceiptDateStr { get; set; }
        public string ReceiptTypeCode { get; set; }
        public string ReceiptTypeDesc { get; set; }
        public decimal PaymentAmount { get; set; }
        public decimal AvailableAmount { get; set; }
        public string PaymentAmountStr { get; set; }
        public string AvailableAmountStr { get; set; }
        /// <summary>
        /// decimal? keeps null distinct from a zero refund, while PaymentAmount and AvailableAmount
        /// default to 0.
        /// </summary>
        public decimal? RefundAmount { get; set; }
        public string RefundAmountStr { get; set; }
        public string Comments { get; set; }
        public string FormattedAddress { get; set; }
        public string PayorName { get; set; }
        public bool? IsCCReceipt { get; set; }
        public string MasterCustomerId { get; set; }
        public int SubCustomerId { get; set; }
    }
}
