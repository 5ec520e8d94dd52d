/*
 * Starts the API as the web application does and checks behaviour of the community layer against a
 * shared BusinessContext. The tests cover which layer's types the API hands out, reading an order
 * back, age formatting, saving web logins through email communications, and alias handling during
 * validation. The login tests share WebLoginEmail, which builds an unsaved communications
 * collection that each test saves itself.
 */
using System;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.API.Core;
using TIMSS.Client.Implementation.Security.Authentication;
using TIMSS.Enumerations;
using Generated = Milerel.API.Generated;

namespace Milerel.API.Community.Tests
{
    /// <summary>The community layer (Milerel.API.Community) over the base and generated layers, started as the web application starts them.</summary>
    [TestClass]
    public class CommunityTests
    {
        /// <summary>
        /// Set once in StartUp and shared by every test.
        /// </summary>
        private static BusinessContext Context;

        [ClassInitialize]
        public static void StartUp(TestContext testContext)
        {
            Assert.IsTrue(Milerel.API.Base.MilerelInitializer.Initialize(AppDomain.CurrentDomain.BaseDirectory, new ImmediateSeatInformationProvider()));
            Context = new BusinessContext("ADMIN", "MILEREL", "MILEREL");
        }

        [TestMethod]
        public void ObjectsComeFromTheMostDerivedLayer()
        {
            // The type name resolves to the community type, not to the generated one.
            Assert.AreEqual(typeof(OrderInfo.OrderDetail), Global.GetAPIType("OrderInfo.OrderDetail"));
            Assert.IsInstanceOfType(Global.GetCollection(Context, NamespaceEnum.CustomerInfo, "IndividualCustomers").Add(), typeof(CustomerInfo.IndividualCustomer));
        }

        [TestMethod]
        public void ALineReadBackWithoutAnswersGetsNoQuestions()
        {
            var orders = (Generated.OrderInfo.OrderMasters)Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderMasters");
            // Assumes this order exists and has at least one line.
            orders.Fill("1000000000");

            Assert.AreEqual(0, orders[0].Details[0].OrderQuestions.Count);
        }

        [TestMethod]
        public void AgeOfAMinorIsGivenInYearsAndMonths()
        {
            // The server's date is used rather than the local clock, so the ages are measured
            // against the same day the code uses.
            DateTime today = Global.App.ServerDateTime.Date;

            // Nine years and five months before today is formatted with both parts.
            Assert.AreEqual("9 yrs 5 months", CustomerInfo.CustomerCommon.CalculateAgeMonthsAndYears(today.AddYears(-9).AddMonths(-5)));
            // A whole number of years leaves out the months part.
            Assert.AreEqual("40 yrs", CustomerInfo.CustomerCommon.CalculateAgeMonthsAndYears(today.AddYears(-40)));
        }

        private static Generated.CustomerInfo.CustomerCommunications WebLoginEmail(string location, string webUserId, string password)
        {
            var communications = (Generated.CustomerInfo.CustomerCommunications)Global.GetCollection(Context, NamespaceEnum.CustomerInfo, "CustomerCommunications");
            Generated.CustomerInfo.CustomerCommunication email = communications.Add();
            email.MasterCustomerId = "NOMAIL";
            email.SubCustomerId = 0;
            email.CommTypeCode = "EMAIL";
            email.CommLocationCode = location;
            email.FormattedPhoneAddress = webUserId + "@example.org";
            email.PrimaryFlag = true;
            email.WebUserID = webUserId;
            email.WebPassword = password;
            return communications;
        }

        [TestMethod]
        public void AnEmailSavedWithAWebUserIdBecomesTheConstituentsLogin()
        {
            string message = string.Empty, name = string.Empty;

            Assert.IsTrue(WebLoginEmail("HOME", "noran", "Secret123").Save());
            // After the save, the login lookup for "noran" must report Exists.
            Assert.AreEqual(SSOUserNameExistsResponse.Exists, new TIMSS.SSOLoginManager("", "", "sso", "", true).DoesSSOUserNameExists("noran", "000000000078|0", ref message, ref name));
        }

        [TestMethod]
        public void AnEmailWhoseLoginIsRefusedIsNotSaved()
        {
            // An empty password is given, and the save is expected to be refused.
            var communications = WebLoginEmail("WORK", "noraw", "");

            Assert.IsFalse(communications.Save());
            // The first validation issue carries the login error key.
            StringAssert.Contains(communications.ValidationIssues[0].Key, "SSO_GENERIC_ERROR_ISSUE");
        }

        [TestMethod]
        public void ClearingAFacilityCardThatHasNoAliasAddsNoAlias()
        {
            var customers = (Generated.CustomerInfo.IndividualCustomers)Global.GetCollection(Context, NamespaceEnum.CustomerInfo, "IndividualCustomers");
            customers.Filter.Add("MasterCustomerId", "000000000078");
            customers.Fill();
            var robert = (CustomerInfo.IndividualCustomer)customers[0];
            // The count is taken before the change so it can be compared after Validate.
            int aliases = robert.Aliases.Count;

            // Clearing the card number and validating must leave the alias count as it was.
            robert.DRATATIXFacilityCardNumber = string.Empty;
            robert.Validate();

            Assert.AreEqual(aliases, robert.Aliases.Count);
        }
    }
}
