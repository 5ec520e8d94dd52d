// Stand-in for the PayPal Payflow Pro SDK's common types (PayPal.Payments.Common and
// PayPal.Payments.Common.Utility): only the members the payment plug-in uses.
using System;
using System.Collections.Generic;
using PayPal.Payments.DataObjects;

namespace PayPal.Payments.Common
{
    /// <summary>Errors met by the SDK itself while sending a transaction.</summary>
    public class Context
    {
        internal readonly List<string> Errors = new List<string>();

        public int getErrorCount()
        {
            return Errors.Count;
        }

        public override string ToString()
        {
            return string.Join(Environment.NewLine, Errors);
        }
    }
}

namespace PayPal.Payments.Common.Utility
{
    public static class PayflowUtility
    {
        /// <summary>A new unique request id on every read.</summary>
        public static string RequestId
        {
            get { return Guid.NewGuid().ToString("N"); }
        }

        public static string GetStatus(Response resp)
        {
            TransactionResponse trxn = resp.TransactionResponse;
            return trxn == null ? "No transaction response" : "RESULT=" + trxn.Result + "&RESPMSG=" + trxn.RespMsg;
        }
    }
}
