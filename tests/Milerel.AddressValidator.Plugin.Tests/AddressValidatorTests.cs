/*
 * Integration tests that run address validation and geocoding through the shared remoting context
 * against a live database. StartUp sets the static Global.BaseRemotingContext once, before any
 * test runs. Each test then either calls AddressValidationManager with the "UserDefinedPBBI" name
 * or calls a plug-in's DoProcess directly. Springfield builds a new input on each call, so a test
 * that edits its input does not affect another test. The failure test swaps the shared message
 * processor and puts the original back in a finally block.
 */
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.API.Core;
using Milerel.Contract;
using Milerel.DataAccess;
using Milerel.ThirdPartyInterfaces;
using TIMSS.Messaging;
using TIMSS.Security.Network;
using BusinessContext = Milerel.API.Core.BusinessContext;

namespace Milerel.AddressValidator.Plugin.Tests
{
    /// <summary>
    /// Runs AddressValidationManager, which runs the plug-in App.config names for
    /// "AddressValidator", and the other address plug-ins, against the database that db/pg.sh starts.
    /// </summary>
    [TestClass]
    public class AddressValidatorTests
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

        /// <summary>
        /// API Core BusinessContext through the alias, used by the manager and Global.Execute; the
        /// Contract BusinessContext built in ValidateAddress is a separate type.
        /// </summary>
        private static readonly BusinessContext Context = new BusinessContext("ADMIN", "MILEREL", "MILEREL");

        [ClassInitialize]
        public static void StartUp(TestContext testContext)
        {
            // Every test reads this static context, so it has to be built before any of them run,
            // which is what ClassInitialize guarantees.
            Global.BaseRemotingContext = new MilerelClientRemotingContextFactory().ConstructClientRemotingContext(
                TIMSS.Messaging.Delivery.GlobalMessageDeliveryStrategyContainer.MessageProcessor, new TIMSS.DataSet_Installation(),
                new SeatInformationProvider(), TIMSS.Enumerations.ApplicationName.Milerel);
        }

        private static AddressInput Springfield()
        {
            // Lower-case text, a spelled-out state and an undashed nine-digit postal code; the
            // standardization test expects "12 MAIN ST", "IL" and "62701-1234" back.
            return new AddressInput { Address1 = "12 main street", Address2 = "", City = "springfield", State = "Illinois", PostalCode = "627011234", CountryCode = "USA", BaseCountryCode = "USA" };
        }

        private static ValidateAddressResponse ValidateAddress()
        {
            // The cast throws InvalidCastException if the manager returns any type other than
            // ValidateAddressResponse.
            return (ValidateAddressResponse)AddressValidationManager.ValidateAddress(Context, "UserDefinedPBBI", Springfield(), new Milerel.Contract.BusinessContext { UserId = "ADMIN", OrgId = "MILEREL", OrgUnitId = "MILEREL" });
        }

        private static object Run(PluginBase plugin, AddressInput input)
        {
            // The plug-in name is "AddressValidator" whichever plug-in is passed in, including
            // Geocoding and SampleValidator.
            return plugin.DoProcess(new ProcessContext { PluginName = "AddressValidator", Parameter = input });
        }

        [TestMethod]
        public void ValidateAddressGivesTheAddressInStandardForm()
        {
            ValidateAddressResponse response = ValidateAddress();

            // On success Status and StatusCode are null; the failure test expects "F" plus a code
            // instead.
            Assert.IsNull(response.Status);
            Assert.IsNull(response.StatusCode);
            Assert.AreEqual("12 MAIN ST", response.AddressLine1);
            Assert.AreEqual("IL", response.StateProvince);
            Assert.AreEqual("62701-1234", response.PostalCode);
        }

        [TestMethod]
        public void GeocodingGivesThePostalCodesPlace()
        {
            // Seeds the place whose coordinates the test expects back; ON CONFLICT DO NOTHING lets
            // the test rerun on the same database without a key clash.
            Global.Execute(Context, new SimpleRequest("Place", "INSERT INTO APP_GEO_INFO (ZIPCODE, CITY, STATE, LATITUDE, LONGITUDE) VALUES (@zip, @city, @state, @lat, @lon) ON CONFLICT DO NOTHING"),
                "zip", "62701", "city", "SPRINGFIELD", "state", "IL", "lat", "39.8017", "lon", "-89.6436");

            var response = (GeoCodeAddressResponse)Run(new Geocoding(), Springfield());

            Assert.AreEqual(39.8017m, response.Latitude);
            Assert.AreEqual(-89.6436m, response.Longitude);
        }

        [TestMethod]
        public void AFailedServiceCallIsReportedAsFatal()
        {
            // Kept so finally can restore it, because later tests share this static context.
            IMessageProcessor processor = Global.BaseRemotingContext.MessageProcessor;
            // Swaps in a server message processor on a connection the test relies on failing, so
            // both service calls below fail.
            Global.BaseRemotingContext.MessageProcessor = new TIMSS.Server.ServerMessageProcessor("Host=127.0.0.1;Port=1;Database=milerel;Username=milerel", null);
            try
            {
                ValidateAddressResponse validated = ValidateAddress();
                var geocoded = (GeoCodeAddressResponse)Run(new Geocoding(), Springfield());

                // Joining status and code with a space checks both values in one assertion.
                Assert.AreEqual("F UnableToValidate", validated.Status + " " + validated.StatusCode);
                Assert.AreEqual("F UnableToGeoCodeAddress", geocoded.Status + " " + geocoded.StatusCode);
            }
            finally
            {
                Global.BaseRemotingContext.MessageProcessor = processor;
            }
        }

        [TestMethod]
        public void SampleValidatorChecksTheRequiredComponents()
        {
            AddressInput input = Springfield();
            Assert.AreEqual("The address is not missing any required components.", ((ValidateAddressResponse)Run(new SampleValidator(), input)).StatusCode);

            // Springfield's Address2 is "" and passes, so an empty string counts as present while
            // null counts as missing.
            input.Address2 = null;
            Assert.AreEqual("The address is missing at least one required component.", ((ValidateAddressResponse)Run(new SampleValidator(), input)).StatusCode);
        }

        [TestMethod]
        public void SampleValidatorCountsABlankCityAsMissing()
        {
            AddressInput input = Springfield();
            // A city holding only a space is still reported missing, so the check is more than a
            // null-or-empty test.
            input.City = " ";
            Assert.AreEqual("The address is missing at least one required component.", ((ValidateAddressResponse)Run(new SampleValidator(), input)).StatusCode);
        }
    }
}
