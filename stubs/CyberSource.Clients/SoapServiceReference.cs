// Stand-in for the CyberSource client SDK's SOAP message types (CyberSource.Clients.SoapServiceReference):
// only the fields the payment plug-in reads or writes.
namespace CyberSource.Clients.SoapServiceReference
{
    public class RequestMessage
    {
        public string merchantID;
        public string merchantReferenceCode;
        public BillTo billTo;
        public Card card;
        public PurchaseTotals purchaseTotals;
        public BusinessRules businessRules;
        public CCAuthService ccAuthService;
        public CCCreditService ccCreditService;
        public AFSService afsService;
        public RecurringSubscriptionInfo recurringSubscriptionInfo;
        public PaySubscriptionCreateService paySubscriptionCreateService;
        public PaySubscriptionUpdateService paySubscriptionUpdateService;
    }

    public class BillTo
    {
        public string firstName, lastName, street1, street2, city, state, postalCode, country, email, phoneNumber, ipAddress;
    }

    public class Card
    {
        public string accountNumber, expirationMonth, expirationYear, cvNumber, cvIndicator, cardType;
    }

    public class PurchaseTotals
    {
        public string currency, grandTotalAmount;
    }

    public class BusinessRules
    {
        public string ignoreAVSResult, ignoreDAVResult, ignoreCVResult;
    }

    public class CCAuthService
    {
        public string run;
    }

    public class CCCreditService
    {
        public string run, captureRequestID, captureRequestToken;
    }

    public class AFSService
    {
        public string run, disableAVSScoring;
    }

    public class RecurringSubscriptionInfo
    {
        public string frequency, amount, subscriptionID;
    }

    public class PaySubscriptionCreateService
    {
        public string run, paymentRequestID, paymentRequestToken;
    }

    public class PaySubscriptionUpdateService
    {
        public string run;
    }

    public class ReplyMessage
    {
        public string requestID, requestToken, decision, reasonCode;
        public string[] missingField;
        public string[] invalidField;
        public CCAuthReply ccAuthReply;
        public CCCreditReply ccCreditReply;
        public PaySubscriptionCreateReply paySubscriptionCreateReply;
        public PaySubscriptionUpdateReply paySubscriptionUpdateReply;
    }

    public class CCAuthReply
    {
        public string authorizationCode, avsCode, cvCode, authorizedDateTime, reconciliationID, processorResponse, amount;
    }

    public class CCCreditReply
    {
        public string requestDateTime, reconciliationID;
    }

    public class PaySubscriptionCreateReply
    {
        public string subscriptionID;
    }

    public class PaySubscriptionUpdateReply
    {
        public string subscriptionID;
    }
}
