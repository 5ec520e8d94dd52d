/*
 * Tests view-model mapping and a customer address action against a live business context that is
 * created once for the class. StartUp must run before either test because it initializes the API
 * and state configuration and builds the shared Context that both tests read.
 */
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.API.Base;
using Milerel.API.Core;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Infrastructure;
using Milerel.Web.Common.Models;
using Milerel.Web.UI.Action;
using TIMSS.Client.Implementation.Security.Authentication;
using TIMSS.Enumerations;

namespace Milerel.Web.UI.Tests
{
    /// <summary>
    /// Milerel.Web.UI's actions and view-model mapping on the API started as the site starts it, against
    /// the database that db/pg.sh starts.
    /// </summary>
    [TestClass]
    public class ActionTests
    {
        /// <summary>
        /// Assigned only in StartUp and read by both tests, so the tests share one context.
        /// </summary>
        private static BusinessContext Context;

        public class NameViewModel : BaseViewModel
        {
            [ApiMap("Nickname")]
            public string Nickname { get; set; }

            /// <summary>
            /// The true flag marks this as a description mapping, which the first test expects
            /// UpdateBusinessObject to leave unwritten.
            /// </summary>
            [ApiMap("FirstName", true)]
            public string FirstNameDescription { get; set; }
        }

        [ClassInitialize]
        public static void StartUp(TestContext testContext)
        {
            Assert.IsTrue(MilerelInitializer.Initialize(System.AppDomain.CurrentDomain.BaseDirectory, new ImmediateSeatInformationProvider()));
            StateConfiguration.Initialize();
            Context = new BusinessContext("ADMIN", "MILEREL", "MILEREL");
        }

        [TestMethod]
        public void UpdateBusinessObjectWritesMappedValuesButNoDescriptions()
        {
            BusinessObject customer = Milerel.Global.GetCollection(Context, NamespaceEnum.CustomerInfo, "IndividualCustomers").Add();
            customer.SetPropertyValue(customer.Schema["FirstName"], "Robert");

            // Nickname is copied onto the object, while FirstNameDescription is skipped, so
            // "Robert" stays in FirstName.
            CommonHelper.UpdateBusinessObject(new NameViewModel { Nickname = "Bob", FirstNameDescription = "Shown only" }, customer);

            Assert.AreEqual("Bob", customer.GetPropertyValue("Nickname"));
            Assert.AreEqual("Robert", customer.GetPropertyValue("FirstName"));
        }

        [TestMethod]
        public void MarkingAnUnknownAddressBadFailsWithAMessage()
        {
            // These arguments are expected to match no address detail, so the action returns a
            // failed result with a message instead of saving.
            ActionResult result = new CustomerAddressAction(Context).MakeAddressBadAndSave("000000000078", 0, 999999, "HOME");

            Assert.IsFalse(result.Success);
            Assert.AreEqual("Could not find the address detail Object.", result.ErrorMessage);
        }
    }
}
