/*
 * Holds one receipt for review: its number, payor, status, type, date, currency and batch, its
 * deposit, deferred and unapplied amounts, the card, bank or PayPal details it was paid with, and
 * a pageable list of the order lines it covers. Each amount comes as a decimal and a separate
 * display string.
 */
using Milerel.Web.Common.Models;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Shared.Financials
{
    [Serializable]
    public class ReceiptReviewViewModel : BaseViewModel
    {
        /// <summary>
        /// Creates ReceiptReviewDetails empty, so the detail list can be enumerated without a null
        /// check.
        /// </summary>
        public ReceiptReviewViewModel()
        {
            ReceiptReviewDetails = new List<ReceiptReviewDetailViewModel>();
        }
        /// <summary>
        /// A placeholder for Receipt Review details in RCT_ReceiptStatusReviewVRMG
        /// </summary>
        public long ReceiptNo { get; set; }

        public string Payor { get; set; }
        public string PayorMasterCustomerId { get; set; }
        /// <summary>
        /// PayorSubCustomerId is a string here, while the detail lines hold sub customer IDs as
        /// long, so values need converting between the two.
        /// </summary>
        public string PayorSubCustomerId { get; set; }
        public string ReceiptStatusCode { get; set; }
        public string ReceiptStatusCodeDesc { get; set; }
        public string ReceiptTypeCode { get; set; }
        public string ReceiptTypeCodeDesc { get; set; }
        /// <summary>
        /// ReceiptDate, CCExpirationDate and OrderDate are not nullable, so unset values read as
        /// DateTime.MinValue.
        /// </summary>
        public DateTime ReceiptDate { get; set; }
        public string Currency { get; set; }
        public string BatchID { get; set; }
        public decimal ReceiptAmount { get; set; }
        public string ReceiptAmountStr { get; set; }
        public string PONumber { get; set; }
        public string CheckNo { get; set; }
        public decimal ReceiptDeposit { get; set; }
        public string ReceiptDepositStr { get; set; }
        public decimal ReceiptDefrerred { get; set; }
        public string ReceiptDefrerredStr { get; set; }
        public decimal UnappliedAmount { get; set; }
        public string UnappliedAmountStr { get; set; }
        public string CreditCardNumber { get; set; }
        public string CCName { get; set; }
        public DateTime CCExpirationDate { get; set; }
        public string CCAddress { get; set; }
        public string CCAuthorization { get; set; }
        public string CCFormatedAddress { get; set; }
        /// <summary>
        /// CCManualAuthFlag and ReceiptChargedbackFlag are strings rather than bools.
        /// </summary>
        public string CCManualAuthFlag { get; set; }
        public string ReceiptChargedbackFlag { get; set; }
        public string BankRoutingNumber { get; set; }
        public string BankAccountNumber { get; set; }
        public string PaypalTransactionId { get; set; }
        public List<ReceiptReviewDetailViewModel> ReceiptReviewDetails { get; set; }
        public bool? LoadMore { get; set; }
        public string Comments { get; set; }
        public bool IsEcheck { get; set; }
        public bool IsPaypalExpress { get; set; }
        public bool IsCCReceipt { get; set; }
        /// <summary>
        /// Nullable paging flag: null means not set, which differs from false.
        /// </summary>
        public bool? HasMoreRecords { get; set; }
        public int PageSize { get; set; }
        public string OrderNumber { get; set; }
        public DateTime OrderDate { get; set; }
    }
}
