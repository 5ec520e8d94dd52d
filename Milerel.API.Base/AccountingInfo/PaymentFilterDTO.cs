/*
 * Holds payment lookup criteria as plain properties without logic: customer ids, an order and line
 * number, and two balance switches.
 */
using System;
using Milerel.API.Core;
using Milerel.API.Core.Validation;

namespace Milerel.API.Base.AccountingInfo
{
    [Serializable]
    public class PaymentFilterDTO
    {
        public string MasterCustomerId { get; set; }
        public int SubCustomerId { get; set; }
        public bool ShowOrdersWithBalanceOnly { get; set; }
        public bool IncludeOrdersWithFutureBalance { get; set; }
        public string OrderNumber { get; set; }
        public int OrderLineNumber { get; set; }
    }
}
