// Stand-in for the Litle (Vantiv) online SDK (Litle.Sdk): only the members the payment plug-in
// uses. No gateway is reached: every authorization is declined unless a test sets an answer.
using System;
using System.Collections.Generic;

namespace Litle.Sdk
{
    public class LitleOnline
    {
        /// <summary>Set only by a test's own call; while null every authorization is declined.</summary>
        public static Func<authorization, authorizationResponse> TestAnswer;

        private readonly Dictionary<string, string> config;

        public LitleOnline(Dictionary<string, string> config)
        {
            this.config = config;
        }

        public authorizationResponse Authorize(authorization auth)
        {
            if (!config.ContainsKey("merchantId"))
            {
                throw new InvalidOperationException("Missing merchantId in the connection settings");
            }
            if (TestAnswer != null)
            {
                return TestAnswer(auth);
            }
            authorizationResponse response = new authorizationResponse();
            response.litleTxnId = DateTime.UtcNow.Ticks;
            response.response = "110";
            response.message = "Insufficient Funds";
            return response;
        }
    }

    public class authorization
    {
        public string id;
        public string orderId;
        public long amount;
        public orderSourceType orderSource;
        public bool allowPartialAuth;
        public contact billToAddress;
        public cardType card;
        public cardTokenType token;
    }

    public class authorizationResponse
    {
        public long litleTxnId;
        public string response;
        public string message;
        public string authCode;
    }

    public class cardType
    {
        public methodOfPaymentTypeEnum type;
        public string number, expDate, cardValidationNum;
    }

    public class cardTokenType
    {
        public string litleToken, expDate, cardValidationNum;
    }

    public class contact
    {
        public string name, firstName, lastName, addressLine1, addressLine2, city, state, zip, email, phone;
        public countryTypeEnum country;
    }

    public enum methodOfPaymentTypeEnum { MC, VI, AX, DI }

    public enum countryTypeEnum { USA, CAN }

    public enum orderSourceType
    {
        ecommerce, installment, mailorder, recurring, retail, telephone, item3dsAuthenticated, item3dsAttempted, recurringtel
    }
}
