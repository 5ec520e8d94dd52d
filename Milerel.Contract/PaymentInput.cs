/*
 * Request-side payment model: PaymentInput groups billing, card, e-check, order, PayPal, request
 * and transaction parts as public fields, each null until a caller assigns it.
 */
using System;
using System.Collections.Generic;

namespace Milerel.Contract
{
    public class Order
    {
        public string OrderNumber { get; set; }
        public string Reference { get; set; }
        public string CustomerId { get; set; }
    }
    public class PayPal
    {
        public string TransactionId { get; set; }
    }
    public class Request
    {
        private IDictionary<string, string> _ExtendedData = null;
        /// <summary>
        /// A public field that defaults to None, the zero value of PaymentTypeEnum.
        /// </summary>
        public PaymentTypeEnum PaymentType;

        public IDictionary<string, string> PaymentHandlerParameters { get; set; }
        public IDictionary<string, string> MerchantParameters { get; set; }
        public string ClientIPAddress { get; set; }
        public string ServerIPAddress { get; set; }

        /// <summary>
        /// Ignores null or empty names and creates the private map on first use. A repeated name
        /// overwrites the earlier value, so the last write wins.
        /// </summary>
        public void AddToExtendData(string ParamName, string ParamValue)
        {
            if (!string.IsNullOrEmpty(ParamName))
            {
                if (_ExtendedData == null)
                {
                    _ExtendedData = new Dictionary<string, string>();
                }
                if (_ExtendedData.ContainsKey(ParamName))
                {
                    _ExtendedData[ParamName] = ParamValue;
                }
                else
                {
                    _ExtendedData.Add(ParamName, ParamValue);
                }
            }
        }
    }

    public class Transaction
    {
        public string Currency { get; set; }
        /// <summary>
        /// Amount is decimal, so currency values keep exact decimal digits; no rounding or sign
        /// check happens here.
        /// </summary>
        public decimal Amount { get; set; }
        public string Type { get; set; }
        public string OriginalTxnId { get; set; }
        public string Token { get; set; }
        public string OriginalToken { get; set; }
    }
    public class PaymentInput
    {
        public BillTo BillTo;
        public CreditCard CreditCard;
        public ECheck ECheck;
        public Order Order;
        public PayPal PayPal;
        public Request Request;
        public Transaction Transaction;
    }
    /// <summary>
    /// None comes first, so it is the value of any unset PaymentTypeEnum.
    /// </summary>
    public enum PaymentTypeEnum
    {
        None,
        Authorization,
        Credit,
        CustomerProfile
    }
}
