/*
 * Carries a credit transfer between order lines: an order and line, a selected order and line, the
 * bill-to customer, the balance, the future deferred amount, the amount to transfer and the
 * resulting balances, and the lines involved in BalancesLines.
 */
using Milerel.Web.Common.Attributes;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Shared.Financials
{
    [Serializable]
    public class TransferCreditBalanceViewModel : BaseSharedViewModel
    {
        /// <summary>
        /// BalancesLines starts empty, so it is not null after construction unless a caller
        /// replaces it.
        /// </summary>
        public TransferCreditBalanceViewModel()
        {
            BalancesLines = new List<PayOpenBalanceDetailViewModel>();
        }
        /// <summary>
        /// Order Number
        /// </summary>
        public string OrderNumber { get; set; }
        /// <summary>
        /// Order Line Number
        /// </summary>
        public int OrderLineNumber { get; set; }
        public DateTime OrderDate { get; set; }
        public string OrderNumAndLineNum { get; set; }
        public string SelectedOrderNumber { get; set; }
        public int SelectedOrderLineNumber { get; set; }
        public string MasterCustomerId { get; set; }
        /// <summary>
        /// SubCustomerId is a string here, while PayOpenBalanceDetailViewModel holds
        /// BillSubCustomerId as an int.
        /// </summary>
        public string SubCustomerId { get; set; }
        public string BillToLastFirstName { get; set; }
        public decimal Balance { get; set; }
        public string BalanceStr { get; set; }
        public decimal FutureDeffedAmount { get; set; }
        public string FutureDeffedAmountStr { get; set; }
        /// <summary>
        /// Nullable, so no answer (null) can be told apart from an explicit false.
        /// </summary>
        public bool? ApplyCreditToFutureDeffered { get; set; }
        public decimal AmountToTransfered { get; set; }
        public string AmountToTransferedStr { get; set; }
        public decimal OrderBalance { get; set; }
        public string OrderBalanceStr { get; set; }
        public decimal NewBalance { get; set; }
        public string NewBalanceStr { get; set; }
        public int PageSize { get; set; }

        /// <summary>
        /// Both publish event names are marked SkipContextCopy, unlike every other member here.
        /// </summary>
        [SkipContextCopy]
        public string CompletePublishEvent { get; set; }
        
        [SkipContextCopy]
        public string CancelPublishEvent { get; set; }

        /// <summary>
        /// Order lines taking part in the credit transfer
        /// </summary>
        public List<PayOpenBalanceDetailViewModel> BalancesLines { get; set; }
    }
}
