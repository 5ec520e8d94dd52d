/*
 * Describes one order line a payment can be applied to: its product, order, invoice, currency and
 * customer data, and its balances in base and actual currency. Only ActualNewBalanceAmount is
 * computed; every other member is a plain property.
 */
using Milerel.API.Core;
using System;

namespace Milerel.API.Base.AccountingInfo
{
    [Serializable]
    public class PaymentDetailDTO
    {
        /// <summary>
        /// IsSelected, IsRemoved and AddedState are plain values, and this type keeps no rule
        /// between them.
        /// </summary>
        public bool IsSelected { get; set; }
        public bool IsRemoved { get; set; }
        public int AddedState { get; set; }
        public string ProductCode { get; set; }
        public string ParentProduct { get; set; }
        public string ProductName { get; set; }
        public Int64 ProductId { get; set; }
        public string OrderNumber { get; set; }
        public int OrderLineNumber { get; set; }
        public string Subsystem { get; set; }
        public string InvoiceNumber { get; set; }
        public DateTime InvoiceDate { get; set; }
        public string FulFillStatusCode { get; set; }
        public string CurrencyCode { get; set; }
        public bool InvoicePostedFlag { get; set; }
        public DateTime ExchangeRateDate { get; set; }
        public Decimal ExchangeRate { get; set; }
        public decimal TaxRatio { get; set; }
        public string ShipMasterCustomerId { get; set; }
        public int ShipSubCustomerId { get; set; }
        public string BillMasterCustomerId { get; set; }
        public int BillSubCustomerId { get; set; }
        public string ShipLastFirtsName { get; set; }
        public string ShipLabelName { get; set; }
        public string LineStatusCode { get; set; }
        public string ProductDesciption { get; set; }
        public decimal BaseCurrentBalance { get; set; }
        public decimal ActualCurrentBalance { get; set; }
        public decimal BaseFutureBalance { get; set; }
        public decimal ActualFutureBalance { get; set; }
        public decimal BaseWriteOffAmount { get; set; }
        public decimal ActualWriteOffAmount { get; set; }
        public decimal RequestedActualAppliedAmount { get; set; }
        /// <summary>
        /// Current balance minus the requested applied amount. When that overpays and the write-off
        /// is negative, the write-off absorbs the overpayment: current 100 and applied 130 give
        /// -30; a write-off of -50 turns that into 0, and a write-off of -10 into -30 - (-10) =
        /// -20.
        /// </summary>
        public decimal ActualNewBalanceAmount
        {
            get
            {
                decimal returnvalue = ActualCurrentBalance - RequestedActualAppliedAmount;
                if (ActualWriteOffAmount < 0 && returnvalue < 0)
                {
                    returnvalue = (returnvalue * -1) <= (ActualWriteOffAmount * -1) ? 0 : returnvalue - ActualWriteOffAmount;
                }

                return returnvalue;
            }
        }
        public decimal PayPriority { get; set; }
    }
}
