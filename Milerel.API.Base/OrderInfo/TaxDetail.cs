/*
 * Holds one tax entry of a cancellation line: a liability account, a function code, and actual and
 * base amounts.
 */
using System;

namespace Milerel.API.Base.OrderInfo
{
    [Serializable]
    public class TaxDetail
    {
        public string LiablityAccount { get; set; }
        public decimal ActualTaxAmount { get; set; }
        public decimal BaseTaxAmount { get; set; }
        public string FunctionCode { get; set; }
    }
}
