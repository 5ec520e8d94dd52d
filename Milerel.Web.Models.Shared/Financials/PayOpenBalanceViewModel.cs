using Milerel.Web.Common.Attributes;
using System;
using System.Collections.Generic;
using System.Web;
using Milerel.Web.Models.Core;


namespace Milerel.Web.Models.Shared.Financials
{
    /// <summary>
    /// Open balance grid for one customer, with the receiving page batch totals and credit transfer
    /// targets.
    /// </summary>
    [Serializable]
    public class PayOpenBalanceViewModel : BaseSharedViewModel
    {
        public PayOpenBalanceViewModel ()
        {
            // Both lists start empty so the grid and the selection can be enumerated before any
            // data arrives.
            OrderLineDetails = new List<PayOpenBalanceDetailViewModel>();
            SelectedAddOrderResult = new List<PayOpenBalanceDetailViewModel>();
        }

        public string OrderNumber { get; set; }
        public int OrderLineNumber { get; set; }
        public DateTime OrderDate { get; set; }
        public int SelectedOrderLineNumber { get; set; }

        /// <summary>
        /// Get or set selected order line number (OrderNumber - OrderLineNumber) from PayOpenBalance Grid
        /// </summary>
        public String SelectedOrderLine { get; set; }
        public string MasterCustomerId { get; set; }
        public string SubCustomerId { get; set; }
        public string BillToLastFirstName { get; set; }
        public long ReceiptNumber { get; set; }
        public decimal Balance { get; set; }
        public string BalanceStr { get; set; }
        public decimal TotalCreditBalance { get; set; }
        public string TotalCreditBalanceStr { get; set; }

        //used in receiving page
        public string Batch { get; set; }
        public string BatchStatusCode { get; set; }
        public string BatchStatusDesc { get; set; }
        public string BatchTypeCode { get; set; }
        public string BatchTypeDesc { get; set; }
        /// <summary>
        /// Nullable, unlike Unapplied below, so a missing unapplied receipt amount stays null
        /// instead of zero.
        /// </summary>
        public decimal? UnappliedReceiptAmount { get; set; }
        public string UnappliedReceiptAmountStr { get; set; }
        public decimal Deposit { get; set; }
        public string DepositStr { get; set; }
        public decimal Deferred { get; set; }
        public string DeferredStr { get; set; }
        public decimal Unapplied { get; set; }
        public string UnappliedStr { get; set; }
        public decimal TotalAmount { get; set; }
        public string TotalAmountStr { get; set; }
        public bool? ShowOpenOrder { get; set; }
        public bool? IncludeDeferredOrder { get; set; }
        public int PageSize { get; set; }

        [SkipContextCopy]
        public string CompletePublishEvent { get; set; }
       
        [SkipContextCopy]
        public string CancelPublishEvent { get; set; }

        /// <summary>
        /// Toggles whether to show order module buttons
        /// i.e. Add Receivable, View Order, Modify Order, Prep Order, PayView, etc
        /// </summary>
        public bool? ShowOrderModuleButtons { get; set; }

        /// <summary>
        /// Negotiate FAR details from PayOpenBalance control
        /// </summary>
        public List<PayOpenBalanceDetailViewModel> OrderLineDetails { get; set; }

        /// <summary>
        /// is a manifestation of what the result set of order lines have, for example if the selection in payment 
        /// from add receivable is transfer credit balance would be set to true
        /// </summary>
        [SkipContextCopy]
        public List<PayOpenBalanceDetailViewModel> SelectedAddOrderResult { get; set; }

        public string CurrentModuleName { get; set; }
        /// <summary>
        /// Target line of a credit transfer; its new balance is stored with it.
        /// </summary>
        public string CreditTransferOrderNumber { get; set; }
        public int CreditTransferOrderLineNumber { get; set; }
        public decimal CreditTransferNewLineBalance { get; set; }

    }
}
