/*
 * Serializable data holders for reviewing a receipt. ReceiptReviewDTO pairs an ARReceipt with its
 * chargeback flag, unapplied amount and a list of ReceiptReviewDetailDTO rows. Each row describes
 * one order line with its bill-to and ship-to customers, product, invoice, voucher and billed,
 * receipt and balance amounts. Neither type has behavior; whoever fills them sets every value.
 */
using System;
using System.Collections.Generic;
using Milerel.API.Core;
using Milerel.API.Generated.AccountingInfo;

namespace Milerel.API.Base.AccountingInfo
{
    [Serializable]
    public class ReceiptReviewDTO
    {
        public List<ReceiptReviewDetailDTO> Details { get; set; }
        public ARReceipt Receipt { get; set; }
        public bool ReceiptChargedbackFlag { get; set; }
        public decimal UnappliedAmount { get; set; }

    }

    [Serializable]
    public class ReceiptReviewDetailDTO
    {
        public string CCBillingDescription { get; set; }
        public string CCPhoneBillingDescription { get; set; }
        public string CCURLBillingDescription { get; set; }
        public string CCCityBillingDescription { get; set; }
        public string ShipToName { get; set; }
        /// <summary>
        /// Each customer is identified by a master id string plus an integer sub id, the same
        /// pairing used for bill-to below.
        /// </summary>
        public string ShipMasterCustomerId { get; set; }
        public int ShipSubCustomerId { get; set; }
        public string BillToName { get; set; }
        public string BillMasterCustomerId { get; set; }
        public int BillSubCustomerId { get; set; }
        public string ProductDescription { get; set; }
        public string ProductName { get; set; }
        public string LineStatus { get; set; }
        public long ProductId { get; set; }
        public string OrderNumber { get; set; }
        public int OrderLineNumber { get; set; }
        public long FarTxnNumber { get; set; }
        public string InvoiceNumber { get; set; }
        public long VoucherNumber { get; set; }
        public decimal BilledAmount { get; set; }
        public decimal ReceiptAmount { get; set; }
        public decimal BalanceAmount { get; set; }
        public string Subsystem { get; set; }
    }
}
