/*
 * Runs the business rules of the base layer against a live database, through the same start-up the
 * web application uses and one shared BusinessContext built once for the whole class. Most tests
 * fetch a collection by namespace and name from Global, fill it with a filter or add new objects
 * to it, and assert on what the rules set or report. Tests that need data the seed lacks write it
 * with Global.Execute and SQL, and remove or reset it in a finally block, so tests that run later
 * find the seeded rows again. Some data-cache classes are cleared around such writes, so the
 * cached values are read again from the database. Unqualified names such as OrderInfo,
 * CustomerInfo, Lookups and SearchObject are looked up in the enclosing namespaces,
 * Milerel.API.Base among them, before the using directives; generated types are reached only
 * through the Generated alias.
 */
using System.Linq;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.API.Core;
using TIMSS.Client.Implementation.Security.Authentication;
using TIMSS.Enumerations;
using Generated = Milerel.API.Generated;

namespace Milerel.API.Base.Tests
{
    /// <summary>
    /// The business rules of Milerel.API.Base on the generated objects, started as the web application
    /// starts them, against the database that db/pg.sh starts.
    /// </summary>
    [TestClass]
    public class BaseTests
    {
        /// <summary>
        /// Shared by every test and set once in StartUp, before any test runs; each collection a
        /// test fetches is bound to this context.
        /// </summary>
        private static BusinessContext Context;

        /// <summary>
        /// Runs once for the class, ahead of the first test. If it fails, no test of the class
        /// runs.
        /// </summary>
        [ClassInitialize]
        public static void StartUp(TestContext testContext)
        {
            // Initialization must succeed before a BusinessContext is made, since every later call
            // goes through what it sets up; the assert stops the class at once instead of letting
            // each test fail on its own.
            Assert.IsTrue(MilerelInitializer.Initialize(System.AppDomain.CurrentDomain.BaseDirectory, new ImmediateSeatInformationProvider()));
            // User ADMIN in organization and unit MILEREL. The batch-group test makes a second
            // context for unit EAST by changing only the last argument.
            Context = new BusinessContext("ADMIN", "MILEREL", "MILEREL");
        }

        [TestMethod]
        public void InitializerJoinsTheBaseLayerAndItsLookupService()
        {
            // The lookup service the initializer installs globally is the base layer's, not a
            // generated one.
            Assert.IsInstanceOfType(Global.LookupService, typeof(Lookups.LookupService));
            // A collection fetched by name hands out the base layer's OrderDetail subclass from
            // Add, which shows the base layer's types are joined to the generated ones.
            Assert.IsInstanceOfType(Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderDetails").Add(), typeof(OrderInfo.OrderDetail));
        }

        [TestMethod]
        public void LabelNameSkipsEmptyPartsAndSetsOffCredentials()
        {
            // The two empty parts add no extra spaces, and the last part, a credential, follows a
            // comma rather than a space.
            Assert.AreEqual("Dr. Jane Doe, PhD", CustomerInfo.CustomerCommon.HelperObject.ConcatLabelNameORSalutationComponents("Dr.", "Jane", "", "Doe", "", "PhD"));
        }

        [TestMethod]
        public void AConstituentsFirstRoleIsPrimaryAndALaterOneIsNot()
        {
            // The seeded constituent starts with no constituent roles, so the first role added is
            // taken as primary.
            var customers = (Generated.CustomerInfo.Customers)Global.GetCollection(Context, NamespaceEnum.CustomerInfo, "Customers");
            customers.Filter.Add("MasterCustomerId", "000000000078");
            customers.Fill();
            Assert.IsTrue(customers[0].ConstituentRoles.Add().PrimaryFlag);

            // Stores a primary MEMBER role, id 900, for the same constituent. The collection is
            // not refilled afterwards, so the next Add is checked against the role now in the
            // database.
            Assert.IsTrue(Global.Execute(Context, new Milerel.DataAccess.SimpleRequest("PrimaryRole",
                "INSERT INTO CUS_CONSTITUENT_ROLE (CUS_CONSTITUENT_ROLE_ID, ORG_ID, ORG_UNIT_ID, MASTER_CUSTOMER_ID, SUB_CUSTOMER_ID, CONSTITUENT_ROLE_CODE, DISPLAY_ORDER, PRIMARY_FLAG, BEGIN_DATE, ADDOPER, ADDDATE, CONCURRENCY_ID)" +
                " VALUES (900, 'MILEREL', 'MILEREL', @customer, 0, 'MEMBER', 1, 'Y', now(), 'ADMIN', now(), 0)"), "customer", "000000000078").Success);
            // The finally block deletes role 900 even when the assertion fails, so later tests
            // find the constituent with no role again.
            try
            {
                Assert.IsFalse(customers[0].ConstituentRoles.Add().PrimaryFlag);
            }
            finally
            {
                Global.Execute(Context, new Milerel.DataAccess.SimpleRequest("NoRole", "DELETE FROM CUS_CONSTITUENT_ROLE WHERE CUS_CONSTITUENT_ROLE_ID = 900"));
            }
        }

        [TestMethod]
        public void SearchObjectFindsTheSeededConstituent()
        {
            // The target is a read-only collection given by its dotted name rather than by
            // namespace enum and name.
            Milerel.API.Core.SearchObject search = Global.GetSearchObject(Context);
            search.Target = Global.GetCollectionReadOnly(Context, "CustomerInfo.Customers");
            // BeginsWith on LastName with "Smi"; the query check further down shows this becomes a
            // LIKE with a trailing wildcard.
            search.Parameters.Add("LastName", QueryOperatorEnum.BeginsWith, "Smi", true, true);
            // The two key columns are added with empty values so that they appear among the result
            // columns read below.
            search.Parameters.Add("MasterCustomerId", QueryOperatorEnum.Equal, "", false, true);
            search.Parameters.Add("SubCustomerId", QueryOperatorEnum.Equal, "", false, true);
            search.Search();

            // The unqualified SearchObject resolves in the enclosing namespaces before the using
            // directive, so the object the factory gives must be of that class as well as of the
            // Core type of the variable.
            Assert.IsInstanceOfType(search, typeof(SearchObject));
            // BuildQuery is called again after Search, here only to check the text of the filter.
            StringAssert.Contains(search.BuildQuery(false), "LIKE 'Smi%'");
            // The master and sub customer ids of the first result, joined with a dash, give
            // 000000000078-0.
            Assert.AreEqual("000000000078-0", search.Results[0]["MasterCustomerId"] + "-" + search.Results[0]["SubCustomerId"]);
        }

        [TestMethod]
        public void OrderForTheConstituentPricesAnAddedProduct()
        {
            var orders = (Generated.OrderInfo.OrderMasters)Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderMasters");
            // Each order test starts a new, unsaved order for the seeded constituent with sub
            // customer 0.
            Generated.OrderInfo.OrderMaster order = orders.CreateNewOrder("000000000078", 0, "", 0, "ORD001");

            // Product 1, quantity 2; the call returns 1 for this first line.
            Assert.AreEqual(1, order.AddProduct(1, 2));
            // Validation and pricing must both pass before the prices below are read.
            Assert.IsTrue(order.ValidateOrderAndCalculatePrice());
            // The line's ship customer is taken from the order's constituent when nothing else is
            // given.
            Assert.AreEqual("000000000078", order.Details[0].ShipCustomer.MasterCustomerId);
            // Product 1 is priced at 25 a unit, so 2 units make a total of 50.
            Assert.AreEqual(25m, order.Details[0].ActualUnitPrice);
            Assert.AreEqual(50m, order.ActualTotalOrderAmount);
        }

        [TestMethod]
        public void AFileWhoseDownloadsAreResetIsAvailableAgain()
        {
            var orders = (Generated.OrderInfo.OrderMasters)Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderMasters");
            Generated.OrderInfo.OrderMaster order = orders.CreateNewOrder("000000000078", 0, "", 0, "ORD001");
            order.AddProduct(1, 1);
            var line = order.Details[0];
            // The file and the download record are added in memory only; nothing is saved, so the
            // test leaves the database as it was.
            var file = line.Product.DCDFiles.Add();
            // The file id ties the product file to the download record; ResetDownloadPermission is
            // asked about the same id, 7.
            file.FileId = 7;
            file.LimitedDownloadsFlag = true;
            var download = line.DCDInfoList.Add();
            download.FileId = 7;
            download.Status = "NOT_AVAILABLE";

            // The reset reports success and turns the download record for file 7 from
            // NOT_AVAILABLE back to AVAILABLE.
            Assert.IsTrue(line.ResetDownloadPermission(7));
            Assert.AreEqual("AVAILABLE", download.Status);
        }

        [TestMethod]
        public void ALineShippedAbroadTakesTheRateCodesForeignShipVia()
        {
            var orders = (Generated.OrderInfo.OrderMasters)Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderMasters");
            Generated.OrderInfo.OrderMaster order = orders.CreateNewOrder("000000000078", 0, "", 0, "ORD001");
            order.AddProduct(1, 1);
            // The cast to the base layer's OrderDetail reaches GetCustomerSpecificShipViaCode.
            var line = (OrderInfo.OrderDetail)order.Details[0];
            line.RateCodeItem.DefaultShipViaCode = "GROUND";
            line.RateCodeItem.DefaultForeignShipViaCode = "AIR";
            // A Canadian ship address, while the cache added next lists only USA as a domestic
            // ship country for this organization and unit.
            line.ShipAddress.CountryCode = "CAN";
            // The entry goes into the cached data kept for the context, not into the database, so
            // clearing the cache in the finally block is what undoes it.
            Generated.GlobalDataCacheInfo.CachedOrderDomesticShipCountry.GetCachedData(Context).Add(
                new Generated.GlobalDataCacheInfo.CachedOrderDomesticShipCountry { CountryCode = "USA", OrganizationId = "MILEREL", OrganizationUnitId = "MILEREL" });
            try
            {
                // The address is foreign, so the foreign ship-via code AIR is taken rather than
                // the default GROUND; Item1 is the code.
                Assert.AreEqual("AIR", line.GetCustomerSpecificShipViaCode().Item1);
            }
            finally
            {
                // Clears the cache so later tests read the domestic countries again without the
                // added entry.
                Generated.GlobalDataCacheInfo.CachedOrderDomesticShipCountry.ClearCachedData(Context);
            }
        }

        [TestMethod]
        public void NoOrderIsKeptForAConstituentNotFound()
        {
            var orders = (Generated.OrderInfo.OrderMasters)Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderMasters");

            // No constituent has this id, so no order is made and null is returned.
            Assert.IsNull(orders.CreateNewOrder("000000000999", 0, "", 0, "ORD001"));
            // The failed attempt leaves nothing behind in the collection.
            Assert.AreEqual(0, orders.Count);
        }

        [TestMethod]
        public void AConferenceLinesBadgeIsMadeOutToTheAttendeeItIsShippedTo()
        {
            var orders = (Generated.OrderInfo.OrderMasters)Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderMasters");
            Generated.OrderInfo.OrderMaster order = orders.CreateNewOrder("000000000078", 0, "", 0, "ORD001");
            // Product 2 is a conference, so validation gives its line a badge made out to the ship
            // customer, here the order's own constituent.
            order.AddProduct(2, 1);
            order.Validate();
            Assert.AreEqual("Robert J Smith", order.Details[0].Badges[0].FullName);

            // Moving the line to the second seeded constituent must also move the badge, both its
            // customer id and the name printed on it.
            order.Details[0].SetShipCustomer("000000000079", 0);

            Assert.AreEqual("000000000079 Mary Jones", order.Details[0].Badges[0].MasterCustomerId + " " + order.Details[0].Badges[0].FullName);
        }

        [TestMethod]
        public void AnOrderTakesTheAgencyOfTheShipCustomerItIsChangedTo()
        {
            // Mary Jones places her advertising through Cottonwood Supply Co.
            Assert.IsTrue(Global.Execute(Context, new Milerel.DataAccess.SimpleRequest("Agency",
                "INSERT INTO ADV_CUSTOMER (MASTER_CUSTOMER_ID, SUB_CUSTOMER_ID, ADVERTISER_STATUS_DATE, DIRECTORY_NAME, PRIMARY_AGENCY_MAST_CUST_ID, PRIMARY_AGENCY_SUB_CUST_ID) VALUES (@customer, 0, now(), '', @agency, 0)"),
                "customer", "000000000079", "agency", "COTTONWOOD").Success);
            try
            {
                var orders = (Generated.OrderInfo.OrderMasters)Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderMasters");
                Generated.OrderInfo.OrderMaster order = orders.CreateNewOrder("000000000078", 0, "", 0, "ORD001");

                // The ship customer is changed on the order as a whole, not on a line.
                order.SetShipCustomer("000000000079", 0);

                // The order takes the agency from the advertising record of its new ship customer.
                Assert.AreEqual("COTTONWOOD", order.AdvertisingAgencyMasterCustomerId);
            }
            finally
            {
                // Removes the advertising record so the second constituent has no agency in later
                // tests.
                Global.Execute(Context, new Milerel.DataAccess.SimpleRequest("NoAgency", "DELETE FROM ADV_CUSTOMER WHERE MASTER_CUSTOMER_ID = @customer"), "customer", "000000000079");
            }
        }

        [TestMethod]
        public void AnOrderNoLongerWarnsOfABadAddressOnceItIsGoodAgainBehindAnotherIssue()
        {
            var orders = (Generated.OrderInfo.OrderMasters)Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderMasters");
            Generated.OrderInfo.OrderMaster order = orders.CreateNewOrder("000000000078", 0, "", 0, "ORD001");
            order.AddProduct(1, 1);
            // The order's bill address detail, found by the address id the order holds.
            var billAddress = order.BillToCustomer.AddressDetails.Find(a => a.CustomerAddressId == order.BillAddressId);
            // A BAD status makes the first validation raise the bad-address issue.
            billAddress.AddressStatusCode = "BAD";
            order.Validate();
            // A negative quantity adds a second issue, so the next validation still finds a
            // problem while the address issue should go.
            order.Details[0].OrderQuantity = -1;
            billAddress.AddressStatusCode = "GOOD";

            // The address is GOOD again by now, so this validation must remove the issue it raised
            // before.
            order.Validate();

            // The issue key is made from the issue name, the order and the customer's master and
            // sub ids joined by a bar.
            Assert.IsFalse(order.ValidationIssues.Contains(Milerel.API.Core.Validation.IssueBase.GetIssueKey("ORD_SHIPTO_BAD_ADDRESS_ISSUE", order, "000000000078|0")));
        }

        [TestMethod]
        public void AnOrderedLineTakingWhatIsAvailableKeepsWhatItHadBefore()
        {
            var orders = (Generated.OrderInfo.OrderMasters)Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderMasters");
            // Order 9000000311 is seeded with one T-shirt line.
            orders.Filter.Add("OrderNumber", "9000000311");
            orders.Fill();
            var line = orders[0].Details[0];
            // The line held 1 before, so 3 asks for 2 more.
            line.OrderQuantity = 3;
            // Of the 2 more asked for, 1 is in stock, and the line takes it.
            var issue = new Milerel.API.Core.Validation.IssueBase("ORD_PRODUCT_OUT_OF_STOCK_CAN_ORDER_ISSUE", line, null, "Only 1 more is available.");
            // Of those 2 more, 1 is available: 1 held plus 1 available gives the 2 the line ends
            // with.
            issue.SetAdditionalInfoValue<long>("AvailableQuantity", 1);
            issue.SetAdditionalInfoValue<bool>("PartQuantityAvailable", true);
            // Choosing PartOk answers the question with taking only what is available; the issue
            // is added to the line by hand, as validation would raise it.
            issue.Responses.SelectedResponse = issue.Responses["PartOk"];
            line.ValidationIssues.Add(issue);

            // Validating the order acts on the answered issue of its line.
            orders[0].Validate();

            Assert.AreEqual(2, line.OrderQuantity);
        }

        [TestMethod]
        public void AnOrderLineTakesTheNegativeAdjustmentOfItsCancellationButNoNegativeQuantity()
        {
            var details = Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderDetails");
            // A new line made through the collection, so the issues it raises land on the
            // collection.
            var line = (Generated.OrderInfo.OrderDetail)details.Add();
            // A negative adjustment is kept as it is entered.
            line.ActualAdjustment = -150m;
            // A negative quantity is refused, which shows as exactly one issue.
            line.OrderQuantity = -1;

            Assert.AreEqual(-150m, line.ActualAdjustment);
            Assert.AreEqual(1, details.ValidationIssues.Count);
            // The only issue is an invalid property value naming OrderQuantity; the adjustment
            // raised none.
            Assert.AreEqual("OrderQuantity", ((Milerel.API.Core.Validation.InvalidPropertyValue)details.ValidationIssues[0]).PropertyName);
        }

        [TestMethod]
        public void ConstituentsPrimaryAddressIsOneOfItsAddresses()
        {
            var customers = (Generated.CustomerInfo.Customers)Global.GetCollection(Context, NamespaceEnum.CustomerInfo, "Customers");
            customers.Filter.Add("MasterCustomerId", "000000000078");
            customers.Fill();

            Generated.CustomerInfo.Customer customer = customers[0];
            // The id of the primary address is found among the constituent's addresses, and that
            // address is the one in Springfield.
            Assert.AreEqual("Springfield", customer.Addresses.Find(a => a.CustomerAddressId == customer.PrimaryAddress.CustomerAddressId).City);
        }

        [TestMethod]
        public void DisposingAConstituentsAddressesLeavesTheConstituentInUse()
        {
            var customers = (Generated.CustomerInfo.Customers)Global.GetCollection(Context, NamespaceEnum.CustomerInfo, "Customers");
            customers.Filter.Add("MasterCustomerId", "000000000078");
            customers.Fill();
            Generated.CustomerInfo.Customer customer = customers[0];

            ((System.IDisposable)customer.Addresses).Dispose();

            // The constituent still belongs to the collection it was filled into.
            Assert.AreSame(customers, customer.Container);
            // Its label name can still be read after the dispose.
            Assert.AreEqual("Robert J Smith", customer.LabelName);
        }

        [TestMethod]
        public void ACopyOfTheConstituentsHoldsEachOfThemOnce()
        {
            var customers = (Generated.CustomerInfo.Customers)Global.GetCollection(Context, NamespaceEnum.CustomerInfo, "Customers");
            customers.Filter.Add("MasterCustomerId", "000000000078");
            customers.Fill();

            // The filter gives one constituent, and its deep copy holds it once, not once per
            // child object copied with it.
            Assert.AreEqual(1, customers.DeepCopy().Count);
        }

        [TestMethod]
        public void TwoSubCustomersMadeBeforeASaveTakeDifferentIds()
        {
            // IndividualCustomers rather than Customers; both new sub customers go into this one
            // collection.
            var customers = (Generated.CustomerInfo.Customers)Global.GetCollection(Context, NamespaceEnum.CustomerInfo, "IndividualCustomers");

            // Neither is saved before the second is made.
            Generated.CustomerInfo.Customer first = customers.CreateNewSubCustomer("000000000078"), second = customers.CreateNewSubCustomer("000000000078");

            // The seeded master already has sub customer 0, so the first new one takes 1, and the
            // second takes 2 because the unsaved first is counted too.
            Assert.AreEqual(1, first.SubCustomerId);
            Assert.AreEqual(2, second.SubCustomerId);
        }

        [TestMethod]
        public void ANewMeetingsOwnRowIsTheProductItsMeetingDetailsBelongTo()
        {
            var meetings = (Generated.MeetingInfo.ProductMeetings)Global.GetCollection(Context, NamespaceEnum.MeetingInfo, "ProductMeetings");
            // A new meeting, never saved.
            Generated.MeetingInfo.ProductMeeting meeting = meetings.Add();
            meeting.Subsystem = "MTG";

            // The meeting and its meeting product's product carry the same product id.
            Assert.AreEqual(meeting.ProductId, meeting.MeetingProduct.Product.ProductId);
            // The subsystem set on the meeting is read back from the product, so both are views of
            // one row.
            Assert.AreEqual("MTG", meeting.MeetingProduct.Product.Subsystem);
        }

        [TestMethod]
        public void ANewProductTakesAnIdNoProductHolds()
        {
            // The new product is not saved; only its id is kept.
            long id = ((Generated.ProductInfo.Products)Global.GetCollection(Context, NamespaceEnum.ProductInfo, "Products")).Add().ProductId;

            var holders = (Generated.ProductInfo.Products)Global.GetCollection(Context, NamespaceEnum.ProductInfo, "Products");
            // A fresh collection filtered by that id finds no stored product, so the id was not
            // one already in use.
            holders.Filter.Add("ProductId", id.ToString());
            holders.Fill();
            Assert.AreEqual(0, holders.Count);
        }

        [TestMethod]
        public void TheConferenceRateIsAValidMeetingRate()
        {
            var rates = (Generated.ProductInfo.ProductRateCodes)Global.GetCollection(Context, NamespaceEnum.ProductInfo, "ProductRateCodes");
            // Product 2, the conference; its first rate code is checked.
            rates.Filter.Add("ProductId", "2");
            rates.Fill();

            // Validation of the seeded rate gives no issue at all.
            rates[0].Validate();

            Assert.AreEqual(0, rates[0].ValidationIssues.Count);
            // The description is read from the rate code's lookup; the seeded one is Standard.
            Assert.AreEqual("Standard", rates[0].RateCodeDescription);
        }

        [TestMethod]
        public void APriceWithOrdersOnlyBeforeItsEndDatePassesTheEndDateCheck()
        {
            // The T-shirt's price runs to 2099; order 9000000311 was placed at it this year.
            Assert.IsTrue(Global.Execute(Context, new Milerel.DataAccess.SimpleRequest("PriceEnd",
                "UPDATE PRODUCT_PRICING SET PRICE_END_DATE = '2099-12-31' WHERE PRODUCT_ID = 1; UPDATE ORDER_DETAIL SET PRICE_BEGIN_DATE = '2020-01-01' WHERE ORDER_NO = @order"),
                "order", "9000000311").Success);
            try
            {
                // The pricing rows of product 1, read after the update.
                var prices = (Generated.ProductInfo.ProductPricingList)Global.GetCollection(Context, NamespaceEnum.ProductInfo, "ProductPricingList");
                prices.Filter.Add("ProductId", "1");
                prices.Fill();
                var price = (ProductInfo.ProductPricing)prices[0];

                // A price that orders were placed at cannot be deleted.
                Assert.IsFalse(price.CanDelete);
                price.Validate();
                // The order's begin date lies before the end date of the price, so the end-date
                // check passes.
                Assert.IsFalse(price.ValidationIssues.Contains(Milerel.API.Core.Validation.IssueBase.GetIssueKey("PRODUCT_INVALID_DATES_ISSUE", price)));
            }
            finally
            {
                // Both dates are set back to NULL, the state the other tests rely on.
                Global.Execute(Context, new Milerel.DataAccess.SimpleRequest("NoPriceEnd",
                    "UPDATE PRODUCT_PRICING SET PRICE_END_DATE = NULL WHERE PRODUCT_ID = 1; UPDATE ORDER_DETAIL SET PRICE_BEGIN_DATE = NULL WHERE ORDER_NO = @order"), "order", "9000000311");
            }
        }

        [TestMethod]
        public void AnAdjustPricesMaximumPriceIsKeptAsEntered()
        {
            // With the ADJUST short-pay code on the rate code, the price has a maximum that
            // validation works on.
            Assert.IsTrue(Global.Execute(Context, new Milerel.DataAccess.SimpleRequest("Adjust",
                "UPDATE PRODUCT_RATE_CODE SET SHORT_PAY_PROC_CODE = 'ADJUST' WHERE PRODUCT_ID = 1")).Success);
            try
            {
                var prices = (Generated.ProductInfo.ProductPricingList)Global.GetCollection(Context, NamespaceEnum.ProductInfo, "ProductPricingList");
                prices.Filter.Add("ProductId", "1");
                prices.Fill();
                // The maximum is entered by hand and should not be recomputed by validation.
                prices[0].MaxPrice = 40m;

                prices[0].Validate();

                // Validation leaves the entered maximum of 40 unchanged.
                Assert.AreEqual(40m, prices[0].MaxPrice);
            }
            finally
            {
                // Sets the short-pay code of product 1 to NONE afterwards.
                Global.Execute(Context, new Milerel.DataAccess.SimpleRequest("NoAdjust", "UPDATE PRODUCT_RATE_CODE SET SHORT_PAY_PROC_CODE = 'NONE' WHERE PRODUCT_ID = 1"));
            }
        }

        [TestMethod]
        public void ThePricesOfAnAdvertisingProductWithoutItsAdvertisingRecordAreRead()
        {
            // Product 1 is made an advertising product, with no advertising record to go with it.
            Assert.IsTrue(Global.Execute(Context, new Milerel.DataAccess.SimpleRequest("Adv", "UPDATE PRODUCT SET SUBSYSTEM = 'ADV' WHERE PRODUCT_ID = 1")).Success);
            try
            {
                var prices = (Generated.ProductInfo.ProductPricingList)Global.GetCollection(Context, NamespaceEnum.ProductInfo, "ProductPricingList");
                prices.Filter.Add("ProductId", "1");
                // Filling must succeed even though the advertising record is missing.
                prices.Fill();

                // CanWrite is an indexed property; C# calls its getter as get_CanWrite with the
                // property name. The rate-card flag cannot be written without the advertising
                // record.
                Assert.IsFalse(prices[0].get_CanWrite("UseAdvertisingRateCardPricingFlag"));
            }
            finally
            {
                Global.Execute(Context, new Milerel.DataAccess.SimpleRequest("NoAdv", "UPDATE PRODUCT SET SUBSYSTEM = 'MISC' WHERE PRODUCT_ID = 1"));
            }
        }

        [TestMethod]
        public void AProductThatExpiresBeforeItIsAvailableIsNoValidSetup()
        {
            // Turns on automatic validation of product set-up for the ORD subsystem.
            Assert.IsTrue(Global.Execute(Context, new Milerel.DataAccess.SimpleRequest("AutoValidate",
                "INSERT INTO APP_PARAMETER (SUBSYSTEM, PARAMETER_NAME, PARAMETER_VALUE, DESCRIPTION, ADDOPER, ADDDATE) VALUES ('ORD', 'AUTO_VALIDATE_PRODUCT_SETUP', 'Y', 'Test', 'TEST', localtimestamp)")).Success);
            // Application parameters are cached for the context; clearing makes the new value be
            // read.
            Generated.GlobalDataCacheInfo.CachedApplicationParameter.ClearCachedData(Context);
            try
            {
                var product = ((Generated.ProductInfo.Products)Global.GetCollection(Context, NamespaceEnum.ProductInfo, "Products")).Add();
                product.ZeroPriceFlag = true;
                product.AvailableDate = new System.DateTime(2030, 5, 10);
                // Expires one day before it becomes available, which makes the set-up invalid.
                product.ExpirationDate = new System.DateTime(2030, 5, 9);

                // The product is passed both as the object checked and as the one the issues go
                // to.
                Assert.IsFalse(ProductInfo.ProductCommon.HelperObject.IsProductSetUpValid(product, product));
            }
            finally
            {
                // Removes the parameter and clears the cache again, so later tests read it as off.
                Global.Execute(Context, new Milerel.DataAccess.SimpleRequest("NoAutoValidate", "DELETE FROM APP_PARAMETER WHERE PARAMETER_NAME = 'AUTO_VALIDATE_PRODUCT_SETUP'"));
                Generated.GlobalDataCacheInfo.CachedApplicationParameter.ClearCachedData(Context);
            }
        }

        [TestMethod]
        public void ANewlyZeroPricedProductIsNoMembersOnlyProduct()
        {
            var product = ((Generated.ProductInfo.Products)Global.GetCollection(Context, NamespaceEnum.ProductInfo, "Products")).Add();
            // Members-only is set first; turning the zero price on afterwards must clear it.
            product.MembersOnlyFlag = true;
            product.ZeroPriceFlag = true;

            // The check passes, and clears the flag rather than reporting an issue.
            Assert.IsTrue(ProductInfo.ProductCommon.HelperObject.ValidateZeroPriceFlag(product, product));
            Assert.IsFalse(product.MembersOnlyFlag);
        }

        [TestMethod]
        public void ANewlyZeroPricedProductIsNoOnePriceProduct()
        {
            var product = ((Generated.ProductInfo.Products)Global.GetCollection(Context, NamespaceEnum.ProductInfo, "Products")).Add();
            // One-price-only is set first, as the members-only flag was in the test above.
            product.OnePriceOnlyFlag = true;
            product.ZeroPriceFlag = true;

            Assert.IsTrue(ProductInfo.ProductCommon.HelperObject.ValidateZeroPriceFlag(product, product));
            Assert.IsFalse(product.OnePriceOnlyFlag);
        }

        [TestMethod]
        public void ACancelFeeForAProductNotFoundIsReportedAndNotThrown()
        {
            // The cast to the base layer's ProductCancelFee; Add on a collection of another class
            // would fail the cast.
            var fee = (ProductInfo.ProductCancelFee)Global.GetCollection(Context, NamespaceEnum.ProductInfo, "ProductCancelFees").Add();
            // No product has id 999.
            fee.ProductId = 999;
            fee.RateStructure = "LIST";
            fee.RateCode = "STD";

            // Validation must not throw although the product cannot be found.
            fee.Validate();

            // Each missing fact is reported as its own issue: the product itself, and a currency
            // code, which cannot be taken from a product that is not found.
            Assert.IsTrue(fee.ValidationIssues.Contains(Milerel.API.Core.Validation.IssueBase.GetIssueKey("PRODUCT_INVALID_ISSUE", fee)));
            Assert.IsTrue(fee.ValidationIssues.Contains(Milerel.API.Core.Validation.IssueBase.GetIssueKey("PRODUCT_INVALID_CURRENCY_CODE", fee)));
        }

        [TestMethod]
        public void ANewAddressIsFormattedInTheLinesOfItsCountry()
        {
            var customers = (Generated.CustomerInfo.Customers)Global.GetCollection(Context, NamespaceEnum.CustomerInfo, "Customers");
            customers.Filter.Add("MasterCustomerId", "000000000078");
            customers.Filter.Add("SubCustomerId", "0");
            customers.Fill();
            // The new address is made for the constituent and filled field by field below.
            Generated.CustomerInfo.CustomerAddressDetail address = CustomerInfo.CustomerCommon.HelperObject.CreateDefaultAddress(customers[0]);
            address.AddressTypeCode = "WORK";
            address.LabelName = customers[0].LabelName;
            address.Address.Address1 = "77 Oak Avenue";
            address.Address.City = "Evanston";
            address.Address.State = "IL";
            address.Address.PostalCode = "60201";
            address.Address.CountryCode = "USA";
            // The address as entered is kept (plug-in Milerel.AddressValidator.Plugin asks first).
            customers.Save();
            var question = customers.ValidationIssues[0];
            // Yes keeps the address as entered.
            question.Responses.SelectedResponse = question.Responses["Yes"];

            // On failure, the message lists the keys of all remaining issues, joined by bars.
            Assert.IsTrue(customers.Save(), string.Join("|", Enumerable.Range(0, customers.ValidationIssues.Count).Select(i => customers.ValidationIssues[i].Key)));

            // Formatted in United States lines: street, then a new line, then city, a comma, state
            // and postal code.
            Assert.AreEqual("77 Oak Avenue" + System.Environment.NewLine + "Evanston, IL 60201", address.Address.FormattedAddress);
        }

        [TestMethod]
        public void AChangedAddressTheUserMarksBadStaysBad()
        {
            var customers = (Generated.CustomerInfo.Customers)Global.GetCollection(Context, NamespaceEnum.CustomerInfo, "Customers");
            customers.Filter.Add("MasterCustomerId", "000000000078");
            customers.Filter.Add("SubCustomerId", "0");
            customers.Fill();
            // Address detail 72 is the constituent's business address.
            Generated.CustomerInfo.CustomerAddressDetail business = customers[0].AddressDetails.Find(a => a.CustomerAddressId == 72);
            business.Address.Address1 = "401 Lake Shore Drive";
            try
            {
                // The first save asks the same kind of question the new-address test answers.
                customers.Save();
                var question = customers.ValidationIssues[0];
                // No rejects the address, and the second save marks it BAD.
                question.Responses.SelectedResponse = question.Responses["No"];

                customers.Save();

                Assert.AreEqual("BAD", business.AddressStatusCode);
            }
            finally
            {
                // Puts back the street, the formatted address and a GOOD status on the address,
                // and a GOOD status on its detail row, so later tests see it as seeded.
                Global.Execute(Context, new Milerel.DataAccess.SimpleRequest("GoodAgain", "UPDATE CUS_ADDRESS SET ADDRESS_1 = '400 Lake Shore Drive', FORMATTED_ADDRESS = E'400 Lake Shore Drive\\nChicago, IL 60611', ADDRESS_STATUS_CODE = 'GOOD' WHERE CUS_ADDRESS_ID = 72"));
                Global.Execute(Context, new Milerel.DataAccess.SimpleRequest("GoodAgain", "UPDATE CUS_ADDRESS_DETAIL SET ADDRESS_STATUS_CODE = 'GOOD' WHERE CUS_ADDRESS_ID = 72"));
            }
        }

        [TestMethod]
        public void AnIndividualIsTakenAsTheAttentionOfAnAddress()
        {
            var addresses = (Generated.CustomerInfo.CustomerAddressDetails)Global.GetCollection(Context, NamespaceEnum.CustomerInfo, "CustomerAddressDetails");
            addresses.Filter.Add("MasterCustomerId", "000000000078");
            addresses.Filter.Add("SubCustomerId", "0");
            addresses.Fill();

            // Another constituent, an individual, is named as the attention of the address.
            addresses[0].AttentionMasterCustomer = "000000000079";

            // The value is kept and raises no issue.
            Assert.AreEqual("000000000079", addresses[0].AttentionMasterCustomer);
            Assert.AreEqual(0, addresses[0].ValidationIssues.Count);
        }

        [TestMethod]
        public void AOneDayShowKeepsItsEndDateAsLastRegistrationDate()
        {
            var show = (ExhibitionInfo.ExhibitionProduct)Global.GetCollection(Context, NamespaceEnum.ExhibitionInfo, "ExhibitionProducts").Add();
            show.StartDate = new System.DateTime(2030, 5, 10);
            // Start and end fall on the same day.
            show.EndDate = new System.DateTime(2030, 5, 10);

            // Sets both the last refund and the last registration date from the show's dates.
            show.SetLastRefundAndRegistrationDate();

            // The end date is left as it was.
            Assert.AreEqual(new System.DateTime(2030, 5, 10), show.EndDate);
            // The last registration date is that same day.
            Assert.AreEqual(new System.DateTime(2030, 5, 10), show.LastRegistrationDate);
        }

        [TestMethod]
        public void ANewConstituentIsAskedAboutTheUserDefinedChecksMatchesWhenTheSettingIsOn()
        {
            // A new individual with the seeded constituent's first and last name.
            var customer = (Generated.CustomerInfo.Customer)Global.GetCollection(Context, NamespaceEnum.CustomerInfo, "IndividualCustomers").Add();
            customer.RecordType = "I";
            customer.FirstName = "Robert";
            customer.LastName = "Smith";
            // A default address in state IL is made for it and given the state.
            CustomerInfo.CustomerCommon.HelperObject.CreateDefaultAddress(customer).Address.State = "IL";

            // The result is not asserted; what is checked is the question left among the issues.
            CustomerInfo.CustomerCommon.HelperObject.IsDuplicateMatchCheckComplete(customer);

            // The issue key is made from the issue name, the customer and the word
            // DuplicateCustomers.
            var question = customer.ValidationIssues[Milerel.API.Core.Validation.IssueBase.GetIssueKey("DUPLICATE_CUSTOMER_MATCHES_FOUND_ISSUE", customer, "DuplicateCustomers")];
            // The matches are carried as a list in the additional info of the question.
            var matches = question.GetAdditionalInfoValue<System.Collections.Generic.List<Milerel.ValidationIssueAdditionalInfo.DuplicateCustomerInfo>>("AdditionalDataAsCollection");
            // The first match is the seeded constituent, by id and by label name.
            Assert.AreEqual("000000000078", matches[0].MasterCustomerId);
            Assert.AreEqual("Robert J Smith", matches[0].LabelName);
        }

        [TestMethod]
        public void AnotherAddressIsMadePrimaryAndBack()
        {
            var addresses = (Generated.CustomerInfo.CustomerAddressDetails)Global.GetCollection(Context, NamespaceEnum.CustomerInfo, "CustomerAddressDetails");
            addresses.Filter.Add("MasterCustomerId", "000000000078");
            addresses.Filter.Add("SubCustomerId", "0");
            addresses.Fill();
            // Address 72 is the business address and address 1 the home address of the seeded
            // constituent.
            Generated.CustomerInfo.CustomerAddressDetail business = addresses.Find(a => a.CustomerAddressId == 72), home = addresses.Find(a => a.CustomerAddressId == 1);

            // Each move is saved before it is checked; a priority sequence of 0 marks the primary
            // address.
            Assert.IsTrue(business.MakeAddressPrimary() && addresses.Save());
            Assert.AreEqual(0, business.PrioritySeq);
            // Making the home address primary again restores the seeded state for the other tests.
            Assert.IsTrue(home.MakeAddressPrimary() && addresses.Save());
            Assert.AreEqual(0, home.PrioritySeq);
        }

        [TestMethod]
        public void ABatchWhoseCountsAreCorrectedAfterAFailedPostingIsPostedWithoutTheOldIssue()
        {
            var batches = (Generated.AccountingInfo.ARBatches)Global.GetCollection(Context, NamespaceEnum.AccountingInfo, "ARBatches");
            // Batch B2401 is seeded.
            batches.Filter.Add("Batch", "B2401");
            batches.Fill();
            // A control count of 1 does not match its detail, so posting is refused.
            batches[0].Details[0].ControlCount = 1;
            Assert.IsFalse(batches[0].SetBatchStatusCode("POSTED"));
            // Putting the count back to 0 makes the batch match again.
            batches[0].Details[0].ControlCount = 0;

            // The second attempt posts the batch.
            Assert.IsTrue(batches[0].SetBatchStatusCode("POSTED"));
            // The error raised by the failed attempt is gone.
            Assert.AreEqual(0, batches[0].ValidationIssues.ErrorCount());
        }

        /// <summary>
        /// UserBelongToGroups is reached only from a derived class, so this nested class passes it
        /// through.
        /// </summary>
        private class BatchGroupCheck : AccountingInfo.AccountingCommon
        {
            public bool Belongs(BusinessContext context, string group) => UserBelongToGroups(context, group);
        }

        [TestMethod]
        public void AUserInABatchGroupOfOneUnitIsNotTakenAsInTheSameGroupOfAnother()
        {
            // ADMIN is a cashier in unit MILEREL; in unit EAST the cashiers are CLERK alone.
            Assert.IsTrue(Global.Execute(Context, new Milerel.DataAccess.SimpleRequest("Cashiers",
                "INSERT INTO PSM_GROUP_MEMBER (GROUP_ID, USER_ID, ORG_ID, ORG_UNIT_ID) VALUES (@group, 'ADMIN', 'MILEREL', 'MILEREL'), (@group, 'CLERK', 'MILEREL', 'EAST')"),
                "group", "CASHIERS").Success);
            var check = new BatchGroupCheck();

            // ADMIN is found in CASHIERS in its own unit.
            Assert.IsTrue(check.Belongs(Context, "CASHIERS"));
            // In unit EAST only CLERK is in the group, so the same user in the same group is not
            // counted there.
            Assert.IsFalse(check.Belongs(new BusinessContext("ADMIN", "MILEREL", "EAST"), "CASHIERS"));
        }

        [TestMethod]
        public void ALineIsNotRefundedBeyondWhatTheReceiptPaidOnIt()
        {
            // Receipt 2 pays 10.00 on line 1 of order 9000000312, and here 5.00 more on a second line of it.
            Assert.IsTrue(Global.Execute(Context, new Milerel.DataAccess.SimpleRequest("SecondLine",
                "INSERT INTO ORDER_DETAIL SELECT r.* FROM ORDER_DETAIL d, LATERAL jsonb_populate_record(d, jsonb_build_object('order_line_no', @line::int)) r WHERE d.ORDER_NO = @order;" +
                " INSERT INTO FAR_TXN SELECT r.* FROM FAR_TXN t, LATERAL jsonb_populate_record(t, jsonb_build_object('far_txn_no', GetNextId('FAR_TXN', 'FAR_TXN_NO'), 'order_line_no', @line::int, 'actual_amount', @paid::numeric, 'base_amount', @paid::numeric, 'payment_amount', @paid::numeric)) r WHERE t.RECEIPT_NO = @receipt"),
                "line", 2, "order", "9000000312", "paid", -5m, "receipt", 2).Success);
            var orders = (Generated.OrderInfo.OrderMasters)Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderMasters");
            orders.Filter.Add("OrderNumber", "9000000312");
            orders.Fill();
            var vouchers = (Generated.AccountingInfo.ARVouchers)Global.GetCollection(Context, NamespaceEnum.AccountingInfo, "ARVouchers");

            Assert.AreEqual(0, vouchers.CreateRefundForSingleReceiptAndMultipleOrderLines(2, "9000000312", new[] { 1, 2 }, new[] { 5m, 10m }, true, false, null, orders[0], 15m, 15m).Count);
        }

        [TestMethod]
        public void ACancellationKeepsTheDateItIsAskedFor()
        {
            var orders = (Generated.OrderInfo.OrderMasters)Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderMasters");
            // Order 1000000000 is seeded for cancellation.
            orders.Filter.Add("OrderNumber", "1000000000");
            orders.Fill();
            var date = new System.DateTime(2024, 6, 15);

            // No cancellation input is given, quantity 1, and the date asked for.
            var result = new OrderInfo.CancellationHelper().CreateCancellation((OrderInfo.OrderMaster)orders[0], null, 1, date);

            // The cancellation carries the date asked for, not another date chosen by the helper.
            Assert.AreEqual(date, result.CancellationValue.CancellationDate);
        }

        [TestMethod]
        public void AReturnWhoseTransactionsAreGeneratedIsStillValidated()
        {
            var orders = (Generated.OrderInfo.OrderMasters)Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderMasters");
            orders.Filter.Add("OrderNumber", "9000000311");
            orders.Fill();
            var order = (OrderInfo.OrderMaster)orders[0];
            // The T-shirt line as a shipped stock line, which is returned, here more than was ordered.
            order.Details[0].Subsystem = "INV";
            order.Details[0].FulfillStatusCode = "S";
            var helper = new OrderInfo.CancellationHelper();
            OrderInfo.CancellationDTO cancellation = helper.CreateCancellation(order, null, 1, System.DateTime.Today).CancellationValue;
            cancellation.CancellationDetails[0].IsSelectedForCancellation = true;
            // The line was ordered with quantity 1, so 2 returned is more than ordered.
            cancellation.CancellationDetails[0].RequestedReturnQuantity = 2;

            // Generation of the transactions fails rather than going ahead.
            Assert.IsFalse(helper.GenerateCancellationTransactions(cancellation, order).Success);
            // The reason is given as an issue on the line itself.
            Assert.IsTrue(order.ValidationIssues.Contains(Milerel.API.Core.Validation.IssueBase.GetIssueKey("INVALID_RETURN_QUANTITY_ISSUE", order.Details[0])));
        }

        [TestMethod]
        public void ACancellationWhoseCardCompletionFailsIsNotDone()
        {
            // Receipt 1, which pays order 9000000311, as a card payment whose authorization is still recycling.
            Assert.IsTrue(Global.Execute(Context, new Milerel.DataAccess.SimpleRequest("CardReceipt",
                "UPDATE FAR_RECEIPT SET CREDIT_CARD_FLAG = 'Y', AUTHORIZATION_RECYCLING_END_DATE = now() + interval '5 days' WHERE RECEIPT_NO = @receipt;" +
                " INSERT INTO CCP_REQ_ANS (CCP_REQ_ANS_ID, ORG_ID, ORG_UNIT_ID, RECEIPT_NO, APPLICATION, REQ_TYPE_CODE, REQ_STATUS_CODE, REQ_TIMESTAMP, REQUESTER, CC_ACCT_NO," +
                " CC_EXP_DATE, CURRENCY_CODE, MERCHANT_ID, PAYMENT_HANDLER, ACTUAL_AMOUNT, BASE_AMOUNT, APPROVED_FLAG, AUTH_REFERENCE, ADDOPER, ADDDATE, CONCURRENCY_ID)" +
                " VALUES (900, 'MILEREL', 'MILEREL', @receipt, 'FAR002', 'PREAUTH', 'COMPLETE', now(), 'ADMIN', '4111111111111111', '2029-12-31', 'USD', 'TESTMERCHANT', 'CYBERSOURCE'," +
                " 25, 25, 'Y', 'AUTH1', 'ADMIN', now(), 0)"), "receipt", 1).Success);
            try
            {
                var orders = (Generated.OrderInfo.OrderMasters)Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderMasters");
                orders.Filter.Add("OrderNumber", "9000000311");
                orders.Fill();
                var helper = new OrderInfo.CancellationHelper();
                // The whole order is taken for cancellation with quantity 1 and today's date.
                OrderInfo.CancellationDTO cancellation = helper.CreateCancellation((OrderInfo.OrderMaster)orders[0], null, 1, System.DateTime.Today).CancellationValue;
                cancellation.CancellationDetails[0].IsSelectedForCancellation = true;

                // The cancellation depends on completing the card payment, and it fails when that
                // completion fails.
                Assert.IsFalse(helper.GenerateCancellationTransactions(cancellation, (OrderInfo.OrderMaster)orders[0]).Success);
            }
            finally
            {
                // Makes receipt 1 a non-card payment again and removes the card request.
                Global.Execute(Context, new Milerel.DataAccess.SimpleRequest("CheckReceipt",
                    "UPDATE FAR_RECEIPT SET CREDIT_CARD_FLAG = 'N', AUTHORIZATION_RECYCLING_END_DATE = NULL WHERE RECEIPT_NO = @receipt; DELETE FROM CCP_REQ_ANS WHERE RECEIPT_NO = @receipt"), "receipt", 1);
                // The card settings the completion read are read again by later tests.
                Generated.GlobalDataCacheInfo.CachedApplicationInterfaceParameter.ClearCachedData(Context);
                Generated.GlobalDataCacheInfo.CachedApplicationInterfaceParameterDetail.ClearCachedData(Context);
            }
        }

        /// <summary>
        /// Saves a new family membership order, with a component line under it when asked, gives its
        /// lines a pending renewal in order renewal, and transfers the membership line to a new line.
        /// </summary>
        private static bool TransferMembershipWithPendingRenewal(string renewal, bool component)
        {
            // Each call makes and saves its own new order.
            var orders = (Generated.OrderInfo.OrderMasters)Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderMasters");
            Generated.OrderInfo.OrderMaster order = orders.CreateNewOrder("000000000078", 0, "", 0, "ORD001");
            // Product 3 is the family membership.
            order.AddProduct(3, 1);
            // The order asks its questions first, and each is answered yes.
            if (!orders.Save())
            {
                // Every issue the failed save raised is taken as a question and answered Yes.
                foreach (Milerel.API.Core.Validation.IssueBase question in orders.ValidationIssues)
                    question.Responses.SelectedResponse = question.Responses["Yes"];
                // The second save must now pass.
                Assert.IsTrue(orders.Save());
            }
            Assert.IsTrue(Global.Execute(Context, new Milerel.DataAccess.SimpleRequest("Renewal",
                (component ? "INSERT INTO ORDER_DETAIL SELECT r.* FROM ORDER_DETAIL d, LATERAL jsonb_populate_record(d, jsonb_build_object('order_line_no', 2, 'line_level', 2)) r WHERE d.ORDER_NO = @order;" : "") +
                " INSERT INTO ORDER_MASTER SELECT r.* FROM ORDER_MASTER m, LATERAL jsonb_populate_record(m, jsonb_build_object('order_no', @renewal::varchar)) r WHERE m.ORDER_NO = @order;" +
                " INSERT INTO ORDER_DETAIL SELECT r.* FROM ORDER_DETAIL d, LATERAL jsonb_populate_record(d, jsonb_build_object('order_no', @renewal::varchar, 'original_order_no', @order::varchar," +
                " 'original_order_line_no', d.ORDER_LINE_NO, 'line_status_code', 'P', 'invoice_no', null)) r WHERE d.ORDER_NO = @order"), "order", order.OrderNumber, "renewal", renewal).Success);
            // The helper comes from Global by its namespace and name.
            var helper = Global.GetHelperObject<OrderInfo.TransferHelper>(NamespaceEnum.OrderInfo, "TransferHelper");

            return helper.TransferOrder(helper.GetTransferInput(Context, order.OrderNumber, 1)).Save();
        }

        [TestMethod]
        public void AnUnpaidPendingRenewalOfATransferredMembershipIsDeleted()
        {
            // Each transfer test uses its own renewal order number, so the two do not clash.
            Assert.IsTrue(TransferMembershipWithPendingRenewal("9000000391", false));

            // The renewal was unpaid, so the transfer deletes it, and searching for it finds
            // nothing.
            var renewals = (Generated.OrderInfo.OrderMasters)Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderMasters");
            renewals.Filter.Add("OrderNumber", "9000000391");
            renewals.Fill();
            Assert.AreEqual(0, renewals.Count);
        }

        [TestMethod]
        public void AMembershipWhoseLinesAreEachRenewedIsTransferred()
        {
            // With the component line, every line of the order has a renewal, and the transfer
            // still succeeds.
            Assert.IsTrue(TransferMembershipWithPendingRenewal("9000000390", true));
        }

        [TestMethod]
        public void AOneYearMinusMembershipBeginningInDecemberEndsAYearLater()
        {
            var orders = (Generated.OrderInfo.OrderMasters)Global.GetCollection(Context, NamespaceEnum.OrderInfo, "OrderMasters");
            Generated.OrderInfo.OrderMaster order = orders.CreateNewOrder("000000000078", 0, "", 0, "ORD001");
            order.AddProduct(3, 1);
            var line = (OrderInfo.OrderDetail)order.Details[0];
            // The default end mask of the membership product is set for this line only, in memory.
            line.Product.MembershipProduct.DefaultEndMask = "1YR-";
            line.CycleBeginDate = new System.DateTime(2025, 12, 1);
            // Without proration the end date follows from the mask and the begin date alone.
            line.IsProrationRequired = false;

            // A year after the begin date, less one day: from the first of December to the end of
            // November of the following year.
            Assert.AreEqual(new System.DateTime(2026, 11, 30), line.ComputeMembershipEndDate());
        }

        [TestMethod]
        public void AFacilitysScheduleRoomsComeBackFromSerialization()
        {
            var facilities = (Generated.CustomerInfo.CustomerFacilities)Global.GetCollection(Context, NamespaceEnum.CustomerInfo, "CustomerFacilities");
            // A new, unsaved facility with two schedule rooms.
            facilities.Add().ScheduleRoomsList = new System.Collections.Generic.List<string> { "HALL A", "ROOM 2" };
            var formatter = new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter();
            var stream = new System.IO.MemoryStream();
            // BinaryFormatter writes the whole collection with its facility into the stream.
            formatter.Serialize(stream, facilities);
            // The stream is rewound before it is read back.
            stream.Position = 0;

            // The rooms come back in the same order.
            CollectionAssert.AreEqual(new[] { "HALL A", "ROOM 2" }, ((Generated.CustomerInfo.CustomerFacilities)formatter.Deserialize(stream))[0].ScheduleRoomsList);
        }

        [TestMethod]
        public void AContactAddedForAConstituentIsSaved()
        {
            var contacts = (Generated.CommunityInfo.DRATATIXCustomerContacts)Global.GetCollection(Context, NamespaceEnum.CommunityInfo, "DRATATIXCustomerContacts");
            Generated.CommunityInfo.DRATATIXCustomerContact contact = contacts.Add();
            // The contact is for the second seeded constituent, sub customer 0.
            contact.MasterCustomerId = "000000000079";
            contact.SubCustomerId = 0;
            contact.DRATATIXContactDate = new System.DateTime(2024, 5, 2);
            contact.DRATATIXContactTypeCode = "PHONE";
            contact.DRATATIXContactBy = "ADMIN";

            // Saves the new contact.
            Assert.IsTrue(contacts.Save());

            // A fresh collection reads the contact back from the database rather than from memory.
            var stored = (Generated.CommunityInfo.DRATATIXCustomerContacts)Global.GetCollection(Context, NamespaceEnum.CommunityInfo, "DRATATIXCustomerContacts");
            stored.Filter.Add("MasterCustomerId", "000000000079");
            stored.Fill();
            Assert.AreEqual("PHONE", stored[0].DRATATIXContactTypeCode);
        }

        [TestMethod]
        public void AProductOfAnotherUnitOffersTheRateStructuresOfItsUnit()
        {
            // Unit EAST of organization MILEREL sells product 1 as product 901 under its own rate structure EAST.
            Assert.IsTrue(Global.Execute(Context, new Milerel.DataAccess.SimpleRequest("EastProduct",
                "INSERT INTO RATE_STRUCTURE SELECT r.* FROM RATE_STRUCTURE s, LATERAL jsonb_populate_record(s, jsonb_build_object('org_unit_id', @unit::varchar, 'rate_structure', @unit::varchar)) r WHERE s.RATE_STRUCTURE = 'LIST';" +
                " INSERT INTO PRODUCT SELECT r.* FROM PRODUCT p, LATERAL jsonb_populate_record(p, jsonb_build_object('product_id', @product::bigint, 'org_unit_id', @unit::varchar)) r WHERE p.PRODUCT_ID = 1;" +
                " INSERT INTO PRODUCT_RATE_CODE SELECT r.* FROM PRODUCT_RATE_CODE c, LATERAL jsonb_populate_record(c, jsonb_build_object('product_id', @product::bigint, 'rate_structure', @unit::varchar)) r WHERE c.PRODUCT_ID = 1;" +
                " INSERT INTO PRODUCT_PRICING SELECT r.* FROM PRODUCT_PRICING c, LATERAL jsonb_populate_record(c, jsonb_build_object('product_id', @product::bigint, 'rate_structure', @unit::varchar)) r WHERE c.PRODUCT_ID = 1"),
                "unit", "EAST", "product", 901).Success);

            // The filtered lookup is given product 901 and an empty order date.
            ICodeItemList structures = Lookups.LookupManager.GetCodeList(Context, LookupEnums.LookupType.Filtered, "OrderDetailRateStructureLookup",
                new System.Collections.Generic.Dictionary<string, object> { { "PRODUCT_ID", 901 }, { "ORDER_DATE", "" } });

            // Only EAST is offered, so the rate structures of the product's own unit are used, not
            // LIST of unit MILEREL.
            CollectionAssert.AreEqual(new[] { "EAST" }, structures.CodeList.Select(c => c.Code).ToArray());
        }
    }
}
