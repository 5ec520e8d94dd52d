/*
 * Refund-screen model for one order: the order header and three line lists, holding lines to
 * refund, lines not refunded and prior receipts. It also has decimal totals with string twins, and
 * nullable flags for paging, receipt refresh, screen origin and outcome. The first two lists share
 * the RefundOrderLineDetail type, so a line carries the same fields in either list.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;

namespace Milerel.Web.Models.Generated.Order
{
    /// <summary>
    /// Represents the RefundOrderVM.
    /// </summary>
    [Serializable]
    public class RefundOrderVM : BaseSharedViewModel
    {
        /// <summary>
        /// All three lists start empty, so a new instance can be enumerated without null checks,
        /// and the decimal totals start at zero.
        /// </summary>
        public RefundOrderVM()
        {
            RefundOrderLineDetailList = new List<RefundOrderLineDetail>();
            DoNotRefundOrderLineDetailList = new List<RefundOrderLineDetail>();
            ReceiptOrderLineDetailList = new List<RefundBaseReceiptOrderLineDetail>();
        }

        //order level props
        public string OrderNumber { get; set; }
        public DateTime OrderDate { get; set; }
        public string BillToLabelName { get; set; }

        //refunding
        public List<RefundOrderLineDetail> RefundOrderLineDetailList { get; set; }
        //not refunding
        public List<RefundOrderLineDetail> DoNotRefundOrderLineDetailList { get; set; }
        //prior receipts
        public List<RefundBaseReceiptOrderLineDetail> ReceiptOrderLineDetailList { get; set; }

        //amounts 
        public decimal TotalInvoicedAmount { get; set; }
        /// <summary>
        /// Nothing here derives one total from another. Each amount and its Str twin are set
        /// independently, so changing one means updating the other as well.
        /// </summary>
        public decimal TotalPaidAmount { get; set; }
        public decimal TotalAdjustmentsAmount { get; set; }
        public decimal TotalAlreadyRefundedAmount { get; set; }
        public decimal TotalOrderBalanceAmount { get; set; }
        public decimal TotalAvailableAmount { get; set; }
        public decimal TotalRefundAmount { get; set; }

        //formatted amounts
        public string TotalInvoicedAmountStr { get; set; }
        public string TotalPaidAmountStr { get; set; }
        public string TotalAdjustmentsAmountStr { get; set; }
        public string TotalAlreadyRefundedAmountStr { get; set; }
        public string TotalOrderBalanceAmountStr { get; set; }
        public string TotalAvailableAmountStr { get; set; }
        public string TotalRefundAmountStr { get; set; }

        //logic
        public bool? HasMoreRecords { get; set; }
        public bool? RefreshReceipts { get; set; }
        /// <summary>
        /// EditReceiptNum is a long and defaults to 0 on a new instance.
        /// </summary>
        public long EditReceiptNum { get; set; }
        public string MasterCustomerId { get; set; }
        public int SubCustomerId { get; set; }
        public bool? IsCommingFromCancellationScreen { get; set; }
        public bool? IsRefundSucessfully { get; set; }

        /// <summary>
        /// AnyReceiptWithAvailableAmount is a stored nullable flag and is not computed from
        /// ReceiptOrderLineDetailList.
        /// </summary>
        public bool? AnyReceiptWithAvailableAmount { get; set; }
    }
}
