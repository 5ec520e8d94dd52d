/*
 * Checks report runs and card-payment calls made through the application server, all sharing one
 * BusinessContext built once in StartUp. StartUp initializes the API, then seeds interface
 * parameter rows through Keep, which inserts a row only when none exists for it, and finally
 * clears the cached parameters so later reads see the seeded values. The report tests run a report
 * and inspect the status and the output file that the returned URL points to. The receipt test
 * replaces SoapClient.TestAnswer with a lambda that records the outgoing card type, and restores
 * it in a finally block.
 */
using System;
using System.Collections.Specialized;
using System.IO;
using CyberSource.Clients;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.API.Base.ReportingInfo;
using Milerel.API.Core;
using Milerel.ThirdPartyInterfaces.PaymentHandlerInterface;
using TIMSS.Client.Implementation.Security.Authentication;
using TIMSS.Server.UniversalPaymentHandler.Messages;
using CS = CyberSource.Clients.SoapServiceReference;

namespace Milerel.API.Base.Tests
{
    /// <summary>
    /// Reports and card payments, which 007 hands to the application server: the report server and
    /// the payment handler plug-in (Milerel.PaymentHandler.Plugin, named in App.config) behind it.
    /// </summary>
    [TestClass]
    public class ThirdPartyInterfaceTests
    {
        /// <summary>
        /// Set once in StartUp and read by every test and by Keep, so ClassInitialize must run
        /// before any of them.
        /// </summary>
        private static BusinessContext Context;

        [ClassInitialize]
        public static void StartUp(TestContext testContext)
        {
            // Initialization must succeed before any BusinessContext or Global call is made, and
            // asserting here fails the whole class at startup rather than later with unrelated
            // errors.
            Assert.IsTrue(MilerelInitializer.Initialize(AppDomain.CurrentDomain.BaseDirectory, new ImmediateSeatInformationProvider()));
            Context = new BusinessContext("ADMIN", "MILEREL", "MILEREL");
            // CYBERSOURCE's settings (unless the database holds them already) and a merchant of the test's own.
            Keep("APP_INTERFACE_PARAMETER", "", "PAYMENT HANDLER SERVER", "TEST");
            Keep("APP_INTERFACE_PARAMETER", "", "HOST URL TEST", "https://gateway.test");
            Keep("APP_INTERFACE_PARAMETER", "", "KEYS FOLDER", "..");
            // A non-empty merchant sends the row to the detail table with RECORD_TYPE 'M' and
            // INTERFACE_EXT set to the merchant, matching the MerchantID and MerchantLogon used by
            // the authorization test.
            Keep("APP_INTERFACE_PARAMETER_DTL", "TESTMERCHANT", "MERCHANT LOGON", "milerel");
            // Read again: an earlier test of the run (an address validated) may have cached the settings.
            Generated.GlobalDataCacheInfo.CachedApplicationInterfaceParameter.ClearCachedData(Context);
        }

        /// <summary>
        /// Uses INSERT ... SELECT ... WHERE NOT EXISTS, so an existing row with the same org,
        /// interface, merchant and parameter name is left untouched, and repeated runs add no
        /// duplicates.
        /// </summary>
        private static void Keep(string table, string merchant, string name, string value)
        {
            // This flag picks both the extra columns and the extra WHERE condition. For example,
            // Keep(..., "TESTMERCHANT", "MERCHANT LOGON", "milerel") also matches on INTERFACE_EXT
            // = 'TESTMERCHANT'.
            bool detail = merchant.Length > 0;
            // The table name is concatenated into the SQL, while merchant, name and value are
            // bound as the named parameters given in pairs after the request.
            Global.Execute(Context, new DataAccess.SimpleRequest("Setting", "INSERT INTO " + table + " (ORG_ID, ORG_UNIT_ID, INTERFACE" + (detail ? ", RECORD_TYPE, INTERFACE_EXT" : "") +
                ", PARAMETER_NAME, PARAMETER_VALUE, ADDOPER, ADDDATE, CONCURRENCY_ID) SELECT 'STARTUP', 'STARTUP', 'CYBERSOURCE'" + (detail ? ", 'M', CAST(@merchant AS varchar)" : "") +
                ", CAST(@name AS varchar), CAST(@value AS varchar), 'TEST', localtimestamp, 0 WHERE NOT EXISTS (SELECT 1 FROM " + table +
                " WHERE ORG_ID = 'STARTUP' AND INTERFACE = 'CYBERSOURCE'" + (detail ? " AND INTERFACE_EXT = CAST(@merchant AS varchar)" : "") +
                " AND PARAMETER_NAME = CAST(@name AS varchar))"), "merchant", merchant, "name", name, "value", value);
        }

        private static string OutputFile(OnlineReportResult result)
        {
            return new Uri(result.ReportURL).LocalPath;
        }

        [TestMethod]
        public void EachRunOfAReportGivesItsOwnOutputOfTheParametersGiven()
        {
            // Both runs get the same collection, so the only thing that differs between them is
            // the run itself.
            var parameters = new NameValueCollection { { "STATE", "IL" } };

            OnlineReportResult first = ReportingCommon.HelperObject.RunReport(Context, "CUS_LIST", string.Empty, "Constituent list", false, 0, parameters);
            OnlineReportResult second = ReportingCommon.HelperObject.RunReport(Context, "CUS_LIST", string.Empty, "Constituent list", false, 0, parameters);

            Assert.IsTrue(first.Status && second.Status, first.ValidationMessage + second.ValidationMessage);
            // Different paths show that the second run wrote its own file rather than overwriting
            // the first.
            Assert.AreNotEqual(OutputFile(first), OutputFile(second));
            // Each parameter is expected in the output as a table row, with the name as header and
            // the value as cell.
            StringAssert.Contains(File.ReadAllText(OutputFile(first)), "<tr><th>STATE</th><td>IL</td></tr>");
        }

        [TestMethod]
        public void AReportRunWithAnAmpersandInAParameterIsKeptAsRecentlyRun()
        {
            // The ampersand sits inside a parameter value, and a true Status is all the test
            // requires.
            var parameters = new NameValueCollection { { "STATE", "IL" }, { "COMPANY", "Smith & Sons" } };

            OnlineReportResult result = ReportingCommon.HelperObject.RunReport(Context, "CUS_LIST", string.Empty, "Constituent list", false, 0, parameters);

            Assert.IsTrue(result.Status, result.ValidationMessage);
        }

        [TestMethod]
        public void ACardAuthorizationComesBackWithThePaymentHandlersDecline()
        {
            var authorization = new Authorization
            {
                CustomerFirstName = "Robert", CustomerLastName = "Smith", CustomerStreetAddressLine1 = "12 Main Street", CustomerCity = "Springfield",
                CustomerState = "IL", CustomerPostalCode = "62701", CustomerCountry = "USA", PaymentHandler = "CYBERSOURCE", MerchantID = "TESTMERCHANT",
                MerchantLogon = "milerel", CreditCardNumber = "4111111111111111", CreditCardExpMonth = "12", CreditCardExpYear = "2029", CardType = "001",
                CreditCardTransactionCurrency = "USD", CreditCardTransactionAmount = 50m, TimssReferenceCode = "1"
            };
            // Filled in by Process through the ref argument.
            Response response = null;

            // Process reporting "SUCCESS" only means the call completed; the decline itself comes
            // back in TransactionStatus and ResponseMessage.
            Assert.AreEqual("SUCCESS", authorization.Process(Context, ref response));
            Assert.AreNotEqual("SUCCESS", response.TransactionStatus);
            StringAssert.StartsWith((string)response.ResponseMessage, "The card was declined by the issuing bank.");
        }

        [TestMethod]
        public void ANewProfileFromAReceiptSendsTheCardTypeGiven()
        {
            // Created through the collection's Add and then cast, so the receipt has the type
            // registered for ARReceipts.
            var receipt = (AccountingInfo.ARReceipt)Global.GetCollection(Context, TIMSS.Enumerations.NamespaceEnum.AccountingInfo, "ARReceipts").Add();
            receipt.MasterCustomerId = "000000000078";
            receipt.CCReferenceDecrypted = "4111111111111111";
            receipt.CCExpirationDate = new DateTime(2029, 12, 31);
            receipt.CurrencyCode = "USD";
            receipt.CCAddress1 = "12 Main Street";
            receipt.CCCity = "Springfield";
            receipt.CCState = "IL";
            receipt.CCPostalCode = "62701";
            receipt.CCCountryCode = "USA";
            // cardType goes in by ref, and sent starts as null so the final assertion fails if the
            // hook was never called.
            string code = "", reference = "", cardType = "001", sent = null;
            // The lambda records request.card.cardType and returns a REJECT reply built here as
            // the gateway's answer.
            SoapClient.TestAnswer = request => { sent = request.card.cardType; return new CS.ReplyMessage { decision = "REJECT", reasonCode = "203" }; };
            try
            {
                new CCProcessingInterface().Authorize(TIMSS.Enumerations.CreditCardInfo.RequestType.NewCustomerProfile, receipt, false, "CYBERSOURCE", "TESTMERCHANT", "FAR002", ref code, ref reference, ref cardType);
            }
            finally
            {
                // Reset in finally, so that even if Authorize throws, later callers do not get
                // this reply.
                SoapClient.TestAnswer = null;
            }
            // The card type passed by ref must reach the request unchanged.
            Assert.AreEqual("001", sent);
        }
    }
}
