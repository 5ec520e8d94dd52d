/*
 * Tests for the CYBERSOURCE, VERISIGN and VANTIV payment-handler plug-ins, run through DoProcess.
 * Run loads a plug-in type by name from the assembly that holds CYBERSOURCE. Input builds a
 * complete card payment, and a test can override any merchant setting. Each gateway client class
 * has a static TestAnswer, which a test sets to supply the gateway's reply and to capture the
 * request it was sent. The tests expect a decline when TestAnswer is not set. ResetGateways clears
 * all three hooks after each test, because static values would otherwise carry into the next test.
 */
using System;
using System.Collections.Generic;
using CyberSource.Clients;
using Litle.Sdk;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.Contract;
using PayPal.Payments.Transactions;
using CS = CyberSource.Clients.SoapServiceReference;
using PF = PayPal.Payments.DataObjects;

namespace Milerel.PaymentHandler.Plugin.Tests
{
    [TestClass]
    public class PaymentHandlerTests
    {
        [TestCleanup]
        public void ResetGateways()
        {
            // Runs after every test, so a reply set by one test cannot answer a gateway call in
            // another.
            SoapClient.TestAnswer = null;
            LitleOnline.TestAnswer = null;
            BaseTransaction.TestAnswer = null;
        }

        // Loads the plug-in by name, as the program's executor does, and runs it through DoProcess.
        private static PaymentHandlerResponse Run(string plugin, PaymentInput input)
        {
            // An unknown name makes GetType return null, and CreateInstance then throws
            // ArgumentNullException.
            Type type = typeof(CYBERSOURCE).Assembly.GetType("Milerel.PaymentHandler.Plugin." + plugin);
            IPluginContract instance = (IPluginContract)Activator.CreateInstance(type);
            return (PaymentHandlerResponse)instance.DoProcess(new ProcessContext { PluginName = plugin, ActivityName = "Pay", Parameter = input });
        }

        /// <summary>
        /// merchantSettings is read as name/value pairs, so an odd count indexes past the end at i
        /// + 1; ("MERCHANT LOGON", "") blanks the logon, and ("IGNORE_ZIP", "N") adds a new key.
        /// </summary>
        private static PaymentInput Input(PaymentTypeEnum type, params string[] merchantSettings)
        {
            var merchant = new Dictionary<string, string> { { "MERCHANT LOGON", "shop1" }, { "MERCHANT ID", "shop1" }, { "IGNORE_AVS", "N" }, { "IGNORE_CVV", "N" } };
            for (int i = 0; i < merchantSettings.Length; i += 2)
            {
                // The indexer replaces a default or adds a new key; Add would throw on the four
                // defaults.
                merchant[merchantSettings[i]] = merchantSettings[i + 1];
            }
            return new PaymentInput
            {
                Request = new Request
                {
                    PaymentType = type,
                    PaymentHandlerParameters = new Dictionary<string, string> { { "PAYMENT HANDLER SERVER", "TEST" }, { "HOST URL TEST", "https://gateway.test" }, { "KEYS FOLDER", System.IO.Path.GetTempPath() } },
                    MerchantParameters = merchant,
                },
                Transaction = new Transaction { Amount = 25m, Currency = "USD" },
                Order = new Order { OrderNumber = "ORD-1", Reference = "REF-1", CustomerId = "C1" },
                BillTo = new BillTo { FirstName = "Ann", LastName = "Lee", StreetLine1 = "1 Main St", City = "Springfield", PostalCode = "12345", Country = "USA" },
                CreditCard = new CreditCard { CardNumber = "4111111111111111", CardType = "VI", ExpMonth = 3, ExpYear = 2027, CVV = "123" },
            };
        }

        [TestMethod]
        public void CybersourceDeclinesByDefaultAndClearsTheCard()
        {
            PaymentInput input = Input(PaymentTypeEnum.Authorization);
            PaymentHandlerResponse response = Run("CYBERSOURCE", input);
            Assert.IsFalse(response.Approved);
            // Errors are keyed "ERROR_" plus the reason code, here 203.
            Assert.AreEqual("The card was declined by the issuing bank.", response.Errors["ERROR_203"]);
            // After the run, the plug-in has cleared the card number and CVV on the caller's input
            // object.
            Assert.IsNull(input.CreditCard.CardNumber);
            Assert.IsNull(input.CreditCard.CVV);
        }

        [TestMethod]
        public void CybersourceMapsAnAcceptedAuthorization()
        {
            CS.RequestMessage sent = null;
            // The lambda stores the outgoing request in sent, so the test can check the fields
            // that were mapped.
            SoapClient.TestAnswer = request =>
            {
                sent = request;
                return new CS.ReplyMessage { decision = "ACCEPT", reasonCode = "100", requestID = "R1", ccAuthReply = new CS.CCAuthReply { authorizationCode = "A1", avsCode = "Y" } };
            };
            PaymentHandlerResponse response = Run("CYBERSOURCE", Input(PaymentTypeEnum.Authorization));
            Assert.IsTrue(response.Approved);
            Assert.AreEqual("A1", response.AuthorizationCode);
            Assert.AreEqual("R1", response.TransactionReference);
            // The month is padded to two digits and the year keeps only its last two: 3 becomes
            // "03" and 2027 becomes "27".
            Assert.AreEqual("03", sent.card.expirationMonth);
            Assert.AreEqual("27", sent.card.expirationYear);
        }

        [TestMethod]
        public void CybersourceProfileAnswersWithTheSubscriptionId()
        {
            CS.RequestMessage sent = null;
            SoapClient.TestAnswer = request =>
            {
                sent = request;
                return new CS.ReplyMessage { decision = "ACCEPT", reasonCode = "100", requestID = "R2", paySubscriptionCreateReply = new CS.PaySubscriptionCreateReply { subscriptionID = "SUB9" } };
            };
            PaymentHandlerResponse response = Run("CYBERSOURCE", Input(PaymentTypeEnum.CustomerProfile));
            Assert.AreEqual("SUB9", response.TransactionReference);
            // A customer-profile request creates an on-demand subscription, and its subscription
            // ID becomes the transaction reference.
            Assert.AreEqual("on-demand", sent.recurringSubscriptionInfo.frequency);
        }

        [TestMethod]
        public void CybersourceListsTheFieldsTheGatewayMisses()
        {
            // A blank logon leaves merchantID empty, which is reported under "ERROR_" plus the
            // field name.
            PaymentHandlerResponse response = Run("CYBERSOURCE", Input(PaymentTypeEnum.Authorization, "MERCHANT LOGON", ""));
            Assert.AreEqual("merchantID is required", response.Errors["ERROR_merchantID"]);
        }

        [TestMethod]
        public void CybersourceStopsBeforeTheGatewayOnAMissingKeysFolder()
        {
            // This answer throws if the plug-in reaches the gateway, so the test also shows the
            // folder check comes first.
            SoapClient.TestAnswer = request => throw new AssertFailedException("gateway called");
            PaymentInput input = Input(PaymentTypeEnum.Authorization);
            input.Request.PaymentHandlerParameters["KEYS FOLDER"] = "/no/such/keys";
            PaymentHandlerResponse response = Run("CYBERSOURCE", input);
            Assert.AreEqual("Invalid Keys Folder /no/such/keys", response.Errors["ERROR_KEYS_FOLDER"]);
        }

        [TestMethod]
        public void ValidationReportsEveryMissingPart()
        {
            // With an empty request, all five missing parts are reported in one response;
            // validation does not stop at the first one.
            PaymentInput input = new PaymentInput { Request = new Request() };
            PaymentHandlerResponse response = Run("VANTIV", input);
            CollectionAssert.AreEquivalent(new[] { "ERROR_TRANSACTION", "ERROR_PAYMENT_HANDLER", "ERROR_MERCHANT", "ERROR_PAYMENT_TYPE", "ERROR_ACCOUNT" }, new List<string>(response.Errors.Keys));
        }

        [TestMethod]
        public void AThreeDigitExpirationYearIsReported()
        {
            PaymentInput input = Input(PaymentTypeEnum.Authorization);
            // A three-digit year is rejected; the message is "Invalid expiration year :" followed
            // by the value.
            input.CreditCard.ExpYear = 202;
            PaymentHandlerResponse response = Run("VERISIGN", input);
            Assert.AreEqual("Invalid expiration year :202", response.Errors["ERROR_DATE"]);
        }

        [TestMethod]
        public void VerisignDeclinesByDefaultAndAuthorizesAZeroAmount()
        {
            PaymentInput input = Input(PaymentTypeEnum.Authorization);
            PaymentHandlerResponse response = Run("VERISIGN", input);
            Assert.IsFalse(response.Approved);
            Assert.AreEqual("12", response.ResponseCode);
            Assert.AreEqual("Declined", response.ResponseMessage);
            // The plug-in sets the caller's amount to 0, so the authorization is for a zero
            // amount, and the card number is cleared.
            Assert.AreEqual(0m, input.Transaction.Amount);
            Assert.IsNull(input.CreditCard.CardNumber);
        }

        private static PF.Response Approved(string avsZip)
        {
            // Result 0 with the AVS zip code supplied by the caller; the HOSTRESP extend data is
            // what ends up in ProcessorResponseMessage.
            return new PF.Response
            {
                TransactionResponse = new PF.TransactionResponse { Result = 0, Pnref = "P1", AuthCode = "OK1", RespMsg = "Approved", AVSAddr = "Y", AVSZip = avsZip },
                ExtendDataList = { new PF.ExtendData("HOSTRESP", "Host OK") },
            };
        }

        [TestMethod]
        public void VerisignMapsAnApprovedAnswer()
        {
            BaseTransaction.TestAnswer = transaction => Approved("Y");
            PaymentHandlerResponse response = Run("VERISIGN", Input(PaymentTypeEnum.Authorization));
            Assert.IsTrue(response.Approved);
            Assert.AreEqual("P1", response.TransactionReference);
            Assert.AreEqual("OK1", response.AuthorizationCode);
            Assert.AreEqual("Host OK", response.ProcessorResponseMessage);
        }

        [TestMethod]
        public void VerisignRejectsAZipCodeOnTheZipList()
        {
            BaseTransaction.TestAnswer = transaction => Approved("N");
            PaymentInput input = Input(PaymentTypeEnum.Authorization, "IGNORE_ZIP", "N");
            // IGNORE_ZIP "N" with "N" on the rejected list and an AVS zip of "N" gives a decline,
            // even though the gateway Result is 0.
            input.Request.PaymentHandlerParameters["REJECTED_ZIP_RESULT_CODES"] = "N";
            PaymentHandlerResponse response = Run("VERISIGN", input);
            Assert.IsFalse(response.Approved);
            Assert.AreEqual("The billing postal code does not match that of the card.", response.ResponseMessage);
        }

        [TestMethod]
        public void VerisignChecksTheZipOnlyForTheCardAuthorizationOfTwoOnOneInstance()
        {
            BaseTransaction.TestAnswer = transaction => Approved("N");
            // One instance serves both calls; the card authorization fails the zip check, then the
            // token-only call with the same "N" zip is approved, so the rejection does not carry
            // over between calls.
            var plugin = new VERISIGN();
            Func<PaymentInput, PaymentHandlerResponse> run = input =>
            {
                input.Request.PaymentHandlerParameters["REJECTED_ZIP_RESULT_CODES"] = "N";
                return (PaymentHandlerResponse)plugin.DoProcess(new ProcessContext { PluginName = "VERISIGN", ActivityName = "Pay", Parameter = input });
            };
            Assert.IsFalse(run(Input(PaymentTypeEnum.Authorization, "IGNORE_ZIP", "N")).Approved);
            PaymentInput reference = Input(PaymentTypeEnum.Authorization, "IGNORE_ZIP", "N");
            reference.Transaction.Token = "P0";
            reference.CreditCard = null;
            Assert.IsTrue(run(reference).Approved);
        }

        [TestMethod]
        public void ACheckWhoseCaptureGetsNoAnswerIsNotApproved()
        {
            // The capture gets no answer while every other transaction is approved, so the echeck
            // payment fails at its delayed capture.
            BaseTransaction.TestAnswer = transaction => transaction is CaptureTransaction ? null : Approved("Y");
            PaymentInput input = Input(PaymentTypeEnum.Authorization);
            input.CreditCard = null;
            input.ECheck = new ECheck { RoutingNumber = "111", AccountNumber = "222" };
            PaymentHandlerResponse response = Run("VERISIGN", input);
            Assert.IsFalse(response.Approved);
            Assert.AreEqual("Delayed Capture Failed", response.ResponseMessage);
        }

        [TestMethod]
        public void VantivDeclinesByDefault()
        {
            PaymentHandlerResponse response = Run("VANTIV", Input(PaymentTypeEnum.Authorization));
            Assert.IsFalse(response.Approved);
            // With no hook set, VANTIV reports code "110", "Insufficient Funds".
            Assert.AreEqual("110", response.ResponseCode);
            Assert.AreEqual("Insufficient Funds", response.ResponseMessage);
        }

        [TestMethod]
        public void VantivMapsAnApprovedAnswer()
        {
            authorization sent = null;
            LitleOnline.TestAnswer = auth =>
            {
                sent = auth;
                return new authorizationResponse { response = "000", message = "Approved", litleTxnId = 42, authCode = "V1" };
            };
            PaymentHandlerResponse response = Run("VANTIV", Input(PaymentTypeEnum.Authorization));
            Assert.IsTrue(response.Approved);
            Assert.AreEqual("42", response.TransactionReference);
            Assert.AreEqual("V1", response.AuthorizationCode);
            // The expiry is sent as MMYY, so month 3 of 2027 becomes "0327", and card type "VI"
            // maps to methodOfPaymentTypeEnum.VI.
            Assert.AreEqual("0327", sent.card.expDate);
            Assert.AreEqual(methodOfPaymentTypeEnum.VI, sent.card.type);
        }
    }
}
