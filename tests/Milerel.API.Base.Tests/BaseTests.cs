using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.API.Core;
using TIMSS.Client.Implementation.Security.Authentication;
using TIMSS.Enumerations;
using Generated = Milerel.API.Generated;

namespace Milerel.API.Base.Tests
{
    /// <summary>
    /// The business rules of part 005 on the generated objects, started as the web application
    /// starts them, against the database that db/pg.sh starts.
    /// </summary>
    [TestClass]
    public class BaseTests
    {
        private static BusinessContext Context;

        [ClassInitialize]
        public static void StartUp(TestContext testContext)
        {
            Assert.IsTrue(MilerelInitializer.Initialize(System.AppDomain.CurrentDomain.BaseDirectory, new ImmediateSeatInformationProvider()));
            Context = new BusinessContext("ADMIN", "MILEREL", "MILEREL");
        }

        [TestMethod]
        public void InitializerJoinsTheBaseLayerAndItsLookupService()
        {
            Assert.IsInstanceOfType(Global.LookupService, typeof(Lookups.LookupService));
            Assert.IsInstanceOfType(Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderDetails").Add(), typeof(OrderInfo.OrderDetail));
        }

        [TestMethod]
        public void LabelNameSkipsEmptyPartsAndSetsOffCredentials()
        {
            Assert.AreEqual("Dr. Jane Doe, PhD", CustomerInfo.CustomerCommon.HelperObject.ConcatLabelNameORSalutationComponents("Dr.", "Jane", "", "Doe", "", "PhD"));
        }

        [TestMethod]
        public void SearchObjectFindsTheSeededConstituent()
        {
            Milerel.API.Core.SearchObject search = Global.GetSearchObject(Context);
            search.Target = Global.GetCollectionReadOnly(Context, "CustomerInfo.Customers");
            search.Parameters.Add("LastName", QueryOperatorEnum.BeginsWith, "Smi", true, true);
            search.Parameters.Add("MasterCustomerId", QueryOperatorEnum.Equal, "", false, true);
            search.Parameters.Add("SubCustomerId", QueryOperatorEnum.Equal, "", false, true);
            search.Search();

            Assert.IsInstanceOfType(search, typeof(SearchObject));
            StringAssert.Contains(search.BuildQuery(false), "LIKE 'Smi%'");
            Assert.AreEqual("000000000078-0", search.Results[0]["MasterCustomerId"] + "-" + search.Results[0]["SubCustomerId"]);
        }

        [TestMethod]
        public void OrderForTheConstituentPricesAnAddedProduct()
        {
            var orders = (Generated.OrderInfo.OrderMasters)Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderMasters");
            Generated.OrderInfo.OrderMaster order = orders.CreateNewOrder("000000000078", 0, "", 0, "ORD001");

            Assert.AreEqual(1, order.AddProduct(1, 2));
            Assert.IsTrue(order.ValidateOrderAndCalculatePrice());
            Assert.AreEqual("000000000078", order.Details[0].ShipCustomer.MasterCustomerId);
            Assert.AreEqual(25m, order.Details[0].ActualUnitPrice);
            Assert.AreEqual(50m, order.ActualTotalOrderAmount);
        }

        [TestMethod]
        public void AnOrderLineTakesTheNegativeAdjustmentOfItsCancellationButNoNegativeQuantity()
        {
            var details = Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderDetails");
            var line = (Generated.OrderInfo.OrderDetail)details.Add();
            line.ActualAdjustment = -150m;
            line.OrderQuantity = -1;

            Assert.AreEqual(-150m, line.ActualAdjustment);
            Assert.AreEqual(1, details.ValidationIssues.Count);
            Assert.AreEqual("OrderQuantity", ((Milerel.API.Core.Validation.InvalidPropertyValue)details.ValidationIssues[0]).PropertyName);
        }

        [TestMethod]
        public void ConstituentsPrimaryAddressIsOneOfItsAddresses()
        {
            var customers = (Generated.CustomerInfo.Customers)Global.GetCollection(Context, NamespaceEnum.CustomerInfo, "Customers");
            customers.Filter.Add("MasterCustomerId", "000000000078");
            customers.Fill();

            Generated.CustomerInfo.Customer customer = customers[0];
            Assert.AreEqual("Springfield", customer.Addresses.Find(a => a.CustomerAddressId == customer.PrimaryAddress.CustomerAddressId).City);
        }
    }
}
