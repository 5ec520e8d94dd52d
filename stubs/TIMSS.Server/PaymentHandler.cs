// Stand-in for the TIMSS application server's universal payment handler: each payment request
// (authorization, account verification, customer profile, refund, reference transaction, eCheck)
// goes as a PaymentInput to the payment handler plug-in through Milerel.PluginManager.PluginExecutor:
// plug-in "PaymentHandler" (its assembly named in the appSettings, config/Plugins.config), the
// request's payment handler (CYBERSOURCE, VERISIGN, VANTIV ...) as the activity, that is the class.
// The plug-in's answer comes back as the Response the client reads. A reference "PROFILE<id>"
// names a stored customer profile (the plug-in's token), any other reference an earlier
// transaction.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using Milerel.Contract;
using TIMSS.Server.UniversalPaymentHandler.Messages;

namespace TIMSS.Server
{
    public partial class ServerMessageProcessor
    {
        private const string PaymentHandlerPlugin = "PaymentHandler";
        private const string ProfilePrefix = "PROFILE";

        private void AddPaymentHandlers()
        {
            Handle<AuthorizationRequest>(r => Pay(r, PaymentTypeEnum.Authorization, null, null));
            Handle<AccountVerificationRequest>(r => Pay(r, PaymentTypeEnum.Authorization, r.OriginalTransactionReference, null));
            Handle<CustomerProfileRequest>(r => Pay(r, PaymentTypeEnum.CustomerProfile, r.OriginalTransactionReference, null));
            Handle<ReferenceTransactionRequest>(r => Pay(r, PaymentTypeEnum.Authorization, ProfilePrefix + r.ProfileID, null));
            Handle<CreditRequest>(r => Pay(r, PaymentTypeEnum.Credit, r.CaptureReference, null));
            Handle<eCheckAuthorizationRequest>(r => Pay(r, PaymentTypeEnum.Authorization, null, new ECheck
            {
                RoutingNumber = Text(r.RoutingNumber), AccountNumber = Text(r.AccountNumber), AccountType = Text(r.AccountType), CheckNumber = Text(r.CheckNumber),
                DriverLicenseNumber = Text(r.DriverLicenseNumber), DriverLicenseStateCode = Text(r.DriverLicenseStateCode), SSN = Text(r.SSN)
            }));
        }

        private static Response Pay(PaymentRequest message, PaymentTypeEnum type, object reference, ECheck check)
        {
            var input = new PaymentInput
            {
                Request = new Request
                {
                    PaymentType = type,
                    PaymentHandlerParameters = Parameters(message.htPaymentHandler),
                    MerchantParameters = Parameters(message.htMerchant),
                    ClientIPAddress = Text(message.CustomerIPAddress)
                },
                Transaction = new Transaction
                {
                    Currency = Text(message.TransactionCurrency),
                    Amount = Convert.ToDecimal(message.TransactionAmount ?? 0m, CultureInfo.InvariantCulture),
                    OriginalToken = Text(message.OriginalRequestToken)
                },
                Order = new Order { OrderNumber = Text(message.TimssOrderNoReference), Reference = Text(message.TimssReferenceCode), CustomerId = Text(message.TimssCustomerIDReference) },
                BillTo = new BillTo
                {
                    FirstName = Text(message.CustomerFirstName), LastName = Text(message.CustomerLastName), StreetLine1 = Text(message.CustomerStreetLine1),
                    StreetLine2 = Text(message.CustomerStreetLine2), City = Text(message.CustomerCity), State = Text(message.CustomerState),
                    PostalCode = Text(message.CustomerPostalCode), Country = Text(message.CustomerCountry), EMail = Text(message.CustomerEMail), Phone = Text(message.CustomerPhone)
                },
                ECheck = check
            };
            string referenceText = Text(reference);
            if (referenceText.StartsWith(ProfilePrefix, StringComparison.Ordinal) && referenceText.Length > ProfilePrefix.Length)
                input.Transaction.Token = referenceText.Substring(ProfilePrefix.Length);
            else if (referenceText.Length > 0 && referenceText != ProfilePrefix)
                input.Transaction.OriginalTxnId = referenceText;
            if (Text(message.CreditCardNumber).Length > 0)
            {
                int month, year;
                int.TryParse(Text(message.CreditCardExpMonth), out month);
                int.TryParse(Text(message.CreditCardExpYear), out year);
                input.CreditCard = new CreditCard { CardNumber = Text(message.CreditCardNumber), CardType = Text(message.CardType), ExpMonth = month, ExpYear = year, CVV = Text(message.CreditCardCVV) };
            }
            var extended = message.ExtendedData as IDictionary<string, string>;
            if (extended != null)
                foreach (KeyValuePair<string, string> item in extended)
                    input.Request.AddToExtendData(item.Key, item.Value);

            var answer = (PaymentHandlerResponse)new Milerel.PluginManager.PluginExecutor().Execute(new ProcessContext
            {
                PluginName = PaymentHandlerPlugin,
                ActivityName = Text(message.PaymentHandler),
                Parameter = input
            });
            return new Response
            {
                TransactionStatus = answer.Approved ? "SUCCESS" : "FAILURE",
                AuthorizationCode = answer.AuthorizationCode,
                TransactionReference = answer.TransactionReference,
                RequestToken = answer.RequestToken,
                ResponseCode = answer.ResponseCode,
                // A request the plug-in refused before the gateway has only its errors to say why.
                ResponseMessage = string.IsNullOrEmpty(answer.ResponseMessage) && answer.Errors.Count > 0 ? string.Join(Environment.NewLine, answer.Errors.Values) : answer.ResponseMessage,
                AuthorizationLog = answer.AuthorizationLog,
                AuthorizationTime = answer.AuthorizationTime,
                AVSResponseCode = answer.AVSResponseCode,
                CVVResponseCode = answer.CVVResponseCode,
                ZIPResponseCode = answer.ZIPResponseCode,
                ProcessorResponseCode = answer.ProcessorResponseCode,
                ProcessorResponseMessage = answer.ProcessorResponseMessage,
                ProcessorReconciliationID = answer.ProcessorReconciliationID,
                GetAdditionalResponse = new AdditionalResponses(answer)
            };
        }

        /// <summary>The handler's or merchant's settings (a Hashtable) as the plug-in takes them.</summary>
        private static IDictionary<string, string> Parameters(object settings)
        {
            var table = settings as IDictionary;
            return table == null ? new Dictionary<string, string>() : table.Cast<DictionaryEntry>().ToDictionary(e => Convert.ToString(e.Key), e => Convert.ToString(e.Value));
        }

        private static string Text(object value)
        {
            return Convert.ToString(value, CultureInfo.InvariantCulture) ?? string.Empty;
        }

        /// <summary>The plug-in's additional answers by name (response.GetAdditionalResponse("NAME")); an absent one is empty.</summary>
        [Serializable]
        public class AdditionalResponses
        {
            private readonly PaymentHandlerResponse _answer;

            public AdditionalResponses(PaymentHandlerResponse answer)
            {
                _answer = answer;
            }

            public string this[string name]
            {
                get { return _answer.GetAdditionalResponse(name); }
            }
        }
    }
}
