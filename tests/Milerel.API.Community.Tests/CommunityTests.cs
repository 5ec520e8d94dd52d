using System;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.API.Core;
using TIMSS.Client.Implementation.Security.Authentication;
using TIMSS.Enumerations;

namespace Milerel.API.Community.Tests
{
    /// <summary>The community layer (part 006) over the base and generated layers, started as the web application starts them.</summary>
    [TestClass]
    public class CommunityTests
    {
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
            Assert.AreEqual(typeof(OrderInfo.OrderDetail), Global.GetAPIType("OrderInfo.OrderDetail"));
            Assert.IsInstanceOfType(Global.GetCollection(Context, NamespaceEnum.CustomerInfo, "IndividualCustomers").Add(), typeof(CustomerInfo.IndividualCustomer));
        }

        [TestMethod]
        public void ALineReadBackWithoutAnswersGetsNoQuestions()
        {
            var orders = (Generated.OrderInfo.OrderMasters)Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderMasters");
            orders.Fill("0000000001");

            Assert.AreEqual(0, orders[0].Details[0].OrderQuestions.Count);
        }

        [TestMethod]
        public void AgeOfAMinorIsGivenInYearsAndMonths()
        {
            DateTime today = Global.App.ServerDateTime.Date;

            Assert.AreEqual("9 yrs 5 months", CustomerInfo.CustomerCommon.CalculateAgeMonthsAndYears(today.AddYears(-9).AddMonths(-5)));
            Assert.AreEqual("40 yrs", CustomerInfo.CustomerCommon.CalculateAgeMonthsAndYears(today.AddYears(-40)));
        }
    }
}
