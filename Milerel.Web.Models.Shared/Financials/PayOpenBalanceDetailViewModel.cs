/*
 * Describes one order line in an open balance list: its position, selection state, order and
 * product identifiers, bill-to customer, its balance, write-off and receipt amounts, and an
 * added-state marker compared against ItemAddedState.
 */
using Milerel.Web.Models.Shared;
using System;

namespace Milerel.Web.Models.Shared.Financials
{
    [Serializable]
    public class PayOpenBalanceDetailViewModel : BaseSharedViewModel
    {
        public bool IsSelected { get; set; }
        public bool DisableTransferCreditFlag { get; set; }
        public long Index { get; set; }
        public long DisplayIndex { get; set; }
        public string OrderNumber { get; set; }
        public DateTime OrderDate { get; set; }
        public long OrderLineNumber { get; set; }
        public string ProductCode { get; set; }
        public string ProductName { get; set; }
        public string ProductDesc { get; set; }
        public string ShipToLastFirstName { get; set; }
        public string ShipLabelName { get; set; }
        public decimal Balance { get; set; }
        public decimal FutureBalance { get; set; }
        public decimal NewBalance { get; set; }
        public decimal WriteOff { get; set; }
        public decimal Receipt { get; set; }
        public decimal AmountAvailable { get; set; }
        /// <summary>
        /// AmountAvailableStr and FutureBalanceStr are separate strings and are not computed from
        /// their decimal counterparts.
        /// </summary>
        public string AmountAvailableStr { get; set; }
        public string StatusCode { get; set; }
        public string StatusDesc { get; set; }
        public string SubSystem { get; set; }
        public string InvoiceNum { get; set; }
        public string FutureBalanceStr { get; set; }
        public string BillMasterCustomerId { get; set; }
        public int BillSubCustomerId { get; set; }
        /// <summary>
        /// An int, so a new instance starts at 0, which is not ItemAddedState.Existing.
        /// </summary>
        public int AddedState { get; set; }

        /// <summary>AddedState values: Existing marks a line read from the order tables.</summary>
        public static class ItemAddedState
        {
            /// <summary>
            /// A const, so its value is copied into any code that reads it at compile time;
            /// changing it means rebuilding those callers too.
            /// </summary>
            public const int Existing = 1;
        }
    }
}
