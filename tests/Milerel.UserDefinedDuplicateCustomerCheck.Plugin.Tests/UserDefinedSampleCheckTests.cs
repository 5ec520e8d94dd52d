/*
 * Runs the duplicate-customer check end to end against the seeded database. The class initializer
 * sets the global remoting context once, with a seat provider that always answers with the same
 * login and database. DuplicateCheck passes each input under one fixed user, organisation and
 * unit, and casts the response. The tests cover a name match with a lower-case last name, no match
 * in another state, the segment-control limit, and a null response when the record type is left
 * out.
 */
using System.Linq;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.API.Core;
using Milerel.Contract.User;
using Milerel.ThirdPartyInterfaces;
using TIMSS.Security.Network;

namespace Milerel.UserDefinedDuplicateCustomerCheck.Plugin.Tests
{
    /// <summary>
    /// Runs DuplicateCustomerManager, which runs the plug-in App.config names for
    /// "DuplicateCustomerCheck", against the database that db/pg.sh starts.
    /// </summary>
    [TestClass]
    public class UserDefinedSampleCheckTests
    {
        /// <summary>
        /// Every call returns the one SeatInformation instance held in the field.
        /// </summary>
        private class SeatInformationProvider : ISeatInformationProvider
        {
            private readonly SeatInformation _seat = new SeatInformation { Login = "admin", DatabaseName = "milerel" };

            public SeatInformation GetSeatInformation()
            {
                return _seat;
            }
        }

        [ClassInitialize]
        public static void StartUp(TestContext testContext)
        {
            // Runs once, before any test, and builds the client context from the message
            // processor, the installation data set and the seat provider above.
            Global.BaseRemotingContext = new MilerelClientRemotingContextFactory().ConstructClientRemotingContext(
                TIMSS.Messaging.Delivery.GlobalMessageDeliveryStrategyContainer.MessageProcessor, new TIMSS.DataSet_Installation(),
                new SeatInformationProvider(), TIMSS.Enumerations.ApplicationName.Milerel);
        }

        private static UserDefinedDuplicateMatchingResponse DuplicateCheck(UserDefinedCustomerInput input)
        {
            // The check is named "UserDefinedSampleCheck" and gets the same user, organisation and
            // unit twice, once as each namespace's BusinessContext. The cast leaves a null
            // response as null, which NoRecordTypeGivesNoResponse relies on.
            return (UserDefinedDuplicateMatchingResponse)DuplicateCustomerManager.DuplicateCheck(new BusinessContext("ADMIN", "MILEREL", "MILEREL"), "UserDefinedSampleCheck", input,
                new Milerel.Contract.BusinessContext { UserId = "ADMIN", OrgId = "MILEREL", OrgUnitId = "MILEREL" });
        }

        [TestMethod]
        public void DuplicateCheckFindsTheSeededConstituentByName()
        {
            UserDefinedDuplicateRecord match = DuplicateCheck(new UserDefinedCustomerInput { RecordType = "I", FirstName = "Robert", LastName = "smith" }).UserDefinedDuplicateRecords.First();

            Assert.AreEqual("000000000078", match.MasterCustomerId);
            Assert.AreEqual("Robert J Smith", match.LabelName);
            Assert.AreEqual("INDIV", match.CustomerClassCode);
        }

        [TestMethod]
        public void AConstituentOfTheSameNameInAnotherStateIsNoMatch()
        {
            Assert.AreEqual(0, DuplicateCheck(new UserDefinedCustomerInput { RecordType = "I", FirstName = "Robert", LastName = "Smith", State = "NY" }).UserDefinedDuplicateRecords.Count);
        }

        [TestMethod]
        public void SegmentControlLimitsTheCheckToTheUnitsMembers()
        {
            // Same name as the match in the first test, but with segment control on for this
            // organisation and unit the check is expected to find nothing.
            var input = new UserDefinedCustomerInput { RecordType = "I", FirstName = "Robert", LastName = "Smith", OrgId = "MILEREL", OrgUnitId = "MILEREL", SegmentControlFlag = true };

            Assert.AreEqual(0, DuplicateCheck(input).UserDefinedDuplicateRecords.Count);
        }

        [TestMethod]
        public void NoRecordTypeGivesNoResponse()
        {
            Assert.IsNull(DuplicateCheck(new UserDefinedCustomerInput { FirstName = "Robert", LastName = "Smith" }));
        }
    }
}
