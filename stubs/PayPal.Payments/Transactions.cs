// Stand-in for the PayPal Payflow Pro SDK's transactions (PayPal.Payments.Transactions): only the
// members the payment plug-in uses. No gateway is reached: every transaction is declined unless a
// test sets an answer.
using System;
using System.Collections.Generic;
using PayPal.Payments.DataObjects;

namespace PayPal.Payments.Transactions
{
    public class BaseTransaction
    {
        /// <summary>Set only by a test's own call; while null every transaction is declined.</summary>
        public static Func<BaseTransaction, Response> TestAnswer;

        /// <summary>
        /// The transaction type, original id, credentials, invoice and tender are ignored, so no
        /// answer depends on them; the SDK sends them all to the gateway.
        /// </summary>
        protected BaseTransaction(string trxType, string origId, UserInfo user, PayflowConnectionData connection, Invoice invoice, BaseTender tender, string requestId)
        {
            this.connection = connection;
            this.requestId = requestId;
        }

        private readonly PayflowConnectionData connection;
        private readonly string requestId;
        private readonly List<ExtendData> extendData = new List<ExtendData>();

        public string Verbosity { get; set; }

        public void AddToExtendData(ExtendData data)
        {
            extendData.Add(data);
        }

        /// <summary>
        /// The verbosity and the added extend data are never read here, unlike the SDK, which sends
        /// them with the request.
        /// </summary>
        public Response SubmitTransaction()
        {
            Response resp = new Response();
            if (connection == null || string.IsNullOrEmpty(connection.HostAddress))
            {
                resp.TransactionContext.Errors.Add("Host address is empty: the transaction was not sent");
                return resp;
            }
            if (TestAnswer != null)
            {
                return TestAnswer(this);
            }
            resp.TransactionResponse = new TransactionResponse { Result = 12, RespMsg = "Declined", Pnref = "V" + requestId.Substring(0, 11).ToUpper() };
            return resp;
        }
    }

    public class AuthorizationTransaction : BaseTransaction
    {
        public AuthorizationTransaction(UserInfo user, PayflowConnectionData connection, Invoice invoice, BaseTender tender, string requestId)
            : base("A", null, user, connection, invoice, tender, requestId)
        {
        }
    }

    public class CreditTransaction : BaseTransaction
    {
        public CreditTransaction(UserInfo user, PayflowConnectionData connection, Invoice invoice, BaseTender tender, string requestId)
            : base("C", null, user, connection, invoice, tender, requestId)
        {
        }

        public CreditTransaction(string origId, UserInfo user, PayflowConnectionData connection, Invoice invoice, BaseTender tender, string requestId)
            : base("C", origId, user, connection, invoice, tender, requestId)
        {
        }
    }

    public class CaptureTransaction : BaseTransaction
    {
        public CaptureTransaction(string origId, UserInfo user, PayflowConnectionData connection, Invoice invoice, BaseTender tender, string requestId)
            : base("D", origId, user, connection, invoice, tender, requestId)
        {
        }
    }

    public class ReferenceTransaction : BaseTransaction
    {
        public ReferenceTransaction(string trxType, string origId, UserInfo user, PayflowConnectionData connection, Invoice invoice, BaseTender tender, string requestId)
            : base(trxType, origId, user, connection, invoice, tender, requestId)
        {
        }
    }
}
