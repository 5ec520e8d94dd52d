// Stand-in for the CyberSource client SDK (CyberSource.Clients): only the members the payment
// plug-in calls. No gateway is reached: every transaction is declined unless a test sets an answer.
using System;
using CyberSource.Clients.SoapServiceReference;

namespace CyberSource.Clients
{
    public class Configuration
    {
        public int ConnectionLimit { get; set; }
        public string KeysDirectory { get; set; }
        public string MerchantID { get; set; }
        public bool SendToProduction { get; set; }
        public int Timeout { get; set; }
    }

    public static class SoapClient
    {
        /// <summary>Set only by a test's own call; while null every request is declined.</summary>
        public static Func<RequestMessage, ReplyMessage> TestAnswer;

        public static ReplyMessage RunTransaction(Configuration config, RequestMessage request)
        {
            if (TestAnswer != null)
            {
                return TestAnswer(request);
            }
            ReplyMessage reply = new ReplyMessage();
            reply.requestID = Guid.NewGuid().ToString("N");
            reply.requestToken = Convert.ToBase64String(Guid.NewGuid().ToByteArray());
            reply.decision = "REJECT";
            if (string.IsNullOrEmpty(request.merchantID))
            {
                reply.reasonCode = "101";
                reply.missingField = new[] { "merchantID" };
            }
            else
            {
                // A general decline by the card issuer.
                reply.reasonCode = "203";
            }
            return reply;
        }
    }
}
