/*
 * Integration tests that run DuplicateCustomerManager through the shared remoting context against
 * a live database holding a seeded customer. StartUp sets the static Global.BaseRemotingContext
 * once. DuplicateCheck builds the same customer input on every call and asks the manager for the
 * "PBBI" check. The failure test replaces the context's message processor and restores it in
 * finally, so later tests keep a working connection. SampleCheck is called directly through
 * DoProcess, without the manager.
 */
using System.Linq;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.API.Core;
using Milerel.Contract;
using Milerel.ThirdPartyInterfaces;
using TIMSS.Messaging;
using TIMSS.Security.Network;
using BusinessContext = Milerel.API.Core.BusinessContext;

namespace Milerel.DuplicateCustomerCheck.Plugin.Tests
{
    /// <summary>
    /// Runs DuplicateCustomerManager, which runs the plug-in App.config names for
    /// "DuplicateCustomerCheck", against the database that db/pg.sh starts.
    /// </summary>
    [TestClass]
    public class DuplicateCustomerCheckTests
    {
        /// <summary>
        /// Gives the remoting context factory a fixed seat and returns the same instance on every
        /// call.
        /// </summary>
        private class SeatInformationProvider : ISeatInformationProvider
        {
            private readonly SeatInformation _seat = new SeatInformation { Login = "admin", DatabaseName = "milerel" };

            public SeatInformation GetSeatInformation()
            {
                return _seat;
            }
        }

        private static readonly BusinessContext Context = new BusinessContext("ADMIN", "MILEREL", "MILEREL");

        [ClassInitialize]
        public static void StartUp(TestContext testContext)
        {
            // Built before any test runs, because every test depends on this static context.
            Global.BaseRemotingContext = new MilerelClientRemotingContextFactory().ConstructClientRemotingContext(
                TIMSS.Messaging.Delivery.GlobalMessageDeliveryStrategyContainer.MessageProcessor, new TIMSS.DataSet_Installation(),
                new SeatInformationProvider(), TIMSS.Enumerations.ApplicationName.Milerel);
        }

        private static object DuplicateCheck()
        {
            // The input mixes letter case and punctuation; the success test expects it to match
            // the seeded customer with score "100" and type "EXACT".
            var input = new CustomerInput { RecordType = "I", FirstName = "robert", LastName = "SMITH", Address1 = "12 Main St.", City = "Springfield", State = "IL", PostalCode = "62701", Country = "USA", EmailAddress = "Robert.Smith@example.org" };
            return DuplicateCustomerManager.DuplicateCheck(Context, "PBBI", input, new Milerel.Contract.BusinessContext { UserId = "ADMIN", OrgId = "MILEREL", OrgUnitId = "MILEREL" });
        }

        [TestMethod]
        public void DuplicateCheckScoresTheSeededConstituent()
        {
            // Single() fails the test if the response holds no record or more than one.
            DuplicateRecord match = ((DuplicateMatchingResponse)DuplicateCheck()).DuplicateRecords.Single();

            Assert.AreEqual("000000000078", match.MasterCustomerId);
            Assert.AreEqual("100", match.MatchScore);
            Assert.AreEqual("EXACT", match.MatchRecordType);
        }

        [TestMethod]
        public void AFailedServiceCallBecomesAZeroScoreRecord()
        {
            // Kept for the finally block, because the context is static and shared with the other
            // tests.
            IMessageProcessor processor = Global.BaseRemotingContext.MessageProcessor;
            Global.BaseRemotingContext.MessageProcessor = new TIMSS.Server.ServerMessageProcessor("Host=127.0.0.1;Port=1;Database=milerel;Username=milerel", null);
            try
            {
                // A failed call still yields exactly one record instead of an exception or an
                // empty list.
                DuplicateRecord error = ((DuplicateMatchingResponse)DuplicateCheck()).DuplicateRecords.Single();

                Assert.AreEqual("0", error.MatchScore);
                Assert.IsNull(error.MasterCustomerId);
                // The record type is only required to be non-empty; the test does not depend on
                // its exact text.
                Assert.IsFalse(string.IsNullOrEmpty(error.MatchRecordType));
            }
            finally
            {
                Global.BaseRemotingContext.MessageProcessor = processor;
            }
        }

        [TestMethod]
        public void SampleCheckReportsNoDuplicate()
        {
            // DoProcess returns object, so the boxed false is compared with AreEqual.
            Assert.AreEqual(false, new SampleCheck().DoProcess(new ProcessContext { Parameter = new CustomerInput { LastName = "Smith" } }));
        }
    }
}
