/*
 * Bundles the outcome of a payment run as plain properties: success flag, resulting receipts, the
 * payment data and its business context.
 */
using System;
using Milerel.API.Core;
using Milerel.API.Base.OrderInfo;
using Milerel.API.Generated.AccountingInfo;
using TIMSS.Enumerations;

namespace Milerel.API.Base.AccountingInfo
{
    [Serializable]
    public class PaymentProcessResult
    {
        public Boolean Success { get; set; }
        public ARReceipts ResultantReceipts { get; set; }
        public PaymentDTO Payment { get; set; }
        public BusinessContext BusinessContext { get; set; }
    }
}
