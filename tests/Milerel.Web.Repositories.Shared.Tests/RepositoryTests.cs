/*
 * Integration tests that drive the shared web repositories against the live API and its database,
 * through a signed-in ASP.NET request built by hand. StartUp builds one HttpContext with an
 * in-process session and an ADMIN claims principal, then initializes the API and the state
 * configuration once for the whole class. Each test gets a fresh repository from Repository<T>,
 * which puts that request back as HttpContext.Current and gives the repository a new state
 * instance. Tests call repository methods the way the site's screens do, then check the returned
 * view model or read rows back through API collections filtered by key. PayByCheck creates an
 * order and takes a check payment through the payment screen's steps, returning the receipt number
 * that the accounting tests look up.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Security.Claims;
using System.Web;
using System.Web.Hosting;
using System.Web.SessionState;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.API.Base;
using Milerel.API.Core;
using Milerel.Web.Common.Infrastructure;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Shared.Financials;
using Milerel.Web.Models.Shared.CustomerCreditCard;
using Milerel.Web.Models.Shared.CustomerEft;
using Milerel.Web.Models.Shared.Search.CRM360;
using Milerel.Web.Models.Shared.Search.Order;
using Milerel.Web.Models.Shared.WebLogin;
using Milerel.Web.Models.Shared.WebLogin.Context;
using TIMSS.Client.Implementation.Security.Authentication;
using TIMSS.Enumerations;

namespace Milerel.Web.Repositories.Shared.Tests
{
    /// <summary>
    /// Milerel.Web.Repositories.Shared's repositories as the site's controllers get them: the API on the database that
    /// db/pg.sh starts, a signed-in ADMIN request with a session, and the site's chooser folder.
    /// </summary>
    [TestClass]
    public class RepositoryTests
    {
        /// <summary>
        /// A hosting request rooted at the test's output directory, so System.Web can build an
        /// HttpContext without a web server; MapPath drops the leading slash and joins the rest to
        /// that directory, so "/a/b.xml" maps to Root combined with "a/b.xml".
        /// </summary>
        private sealed class Request : SimpleWorkerRequest
        {
            private static readonly string Root = AppDomain.CurrentDomain.BaseDirectory;
            public Request() : base("/", Root, "", "", TextWriter.Null) { }
            public override string MapPath(string virtualPath) { return Path.Combine(Root, virtualPath.TrimStart('/')); }
        }

        /// <summary>
        /// The one request every test shares: StartUp sets it, Repository&lt;T&gt; and PayByCheck
        /// read it, and a claim a test adds to its identity stays for later tests unless that test
        /// removes it.
        /// </summary>
        private static HttpContext Http;

        /// <summary>
        /// Runs once, before any test in the class; its steps depend on their order.
        /// </summary>
        [ClassInitialize]
        public static void StartUp(TestContext testContext)
        {
            // Starting System.Web swaps in the web configuration system, which finds no Web.config
            // here: the test's own configuration is put back.
            var configSystem = typeof(ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic | BindingFlags.Static);
            // The current configuration system is read before the HttpContext is built, because
            // building it is what replaces it, and it is put back right after.
            var exeConfig = configSystem.GetValue(null);
            // Gives the AppDomain an application virtual path of "/" so the hosting code accepts
            // the request as belonging to a rooted application.
            AppDomain.CurrentDomain.SetData(".appVPath", "/");
            var http = new HttpContext(new Request());
            configSystem.SetValue(null, exeConfig);
            // The session is new, writable, in-process and cookie-based, with a 20-minute timeout;
            // repositories that keep view models between calls store them here.
            SessionStateUtility.AddHttpSessionStateToContext(http, new HttpSessionStateContainer("test", new SessionStateItemCollection(),
                new HttpStaticObjectsCollection(), 20, true, HttpCookieMode.UseCookies, SessionStateMode.InProc, false));
            // The non-empty authentication type makes the identity count as authenticated; UserId,
            // OrgId and OrgUnitId carry the same user and organization that the tests pass to
            // BusinessContext.
            http.User = new ClaimsPrincipal(new ClaimsIdentity(new[] { new Claim("UserId", "ADMIN"), new Claim("OrgId", "MILEREL"), new Claim("OrgUnitId", "MILEREL") }, "ApplicationCookie"));
            HttpContext.Current = Http = http;
            // The API must initialize before StateConfiguration does; if it fails, the assertion
            // fails the class setup and no test runs.
            Assert.IsTrue(MilerelInitializer.Initialize(AppDomain.CurrentDomain.BaseDirectory, new ImmediateSeatInformationProvider()));
            StateConfiguration.Initialize();
        }

        /// <summary>
        /// Every test takes its repository from here, so each one starts with a fresh state
        /// instance while sharing the same request and session.
        /// </summary>
        private static T Repository<T>() where T : Milerel.Web.Controllers.Core.BaseControllerRepository, new()
        {
            // The signed-in request: HttpContext.Current does not flow into the test methods.
            HttpContext.Current = Http;
            return new T { State = StateConfiguration.GetStateInstance() };
        }

        [TestMethod]
        public void SearchingForALastNameFindsTheSeededConstituent()
        {
            // The search text is padded with spaces on both sides, and the test still expects
            // exactly one match.
            var results = Repository<CRM360SearchRepository>().GetSearchResultsViewModel("SearchResultsView", false, new CRM360SearchVM { SearchString = " Smith " }, "SearchDataView");

            // Single throws unless exactly one row matches, so a second seeded Smith would also
            // fail this test.
            var smith = results.Results.Single();
            Assert.AreEqual("000000000078", smith.Mcid);
            Assert.AreEqual(0, smith.Scid);
            Assert.AreEqual("Robert J Smith", smith.LabelName);
        }

        [TestMethod]
        public void TheOrderSearchListsOnlyTheLinesOfTheConstituentAndSubsystemGiven()
        {
            // The search text is empty, so only the constituent, subsystem and page-size filters
            // narrow the order lines.
            var results = Repository<OrderSearchRepository>().GetSearchResultsViewModel("SearchResultsView", false, new OrderSearchVM { SearchString = "", SearchMCID = "000000000078", SubSystem = "MBR", PageSize = 20 }, "SearchDataView");

            Assert.IsTrue(results.Results.Any(r => r.OrderNo == "1000000000"));
            // All is true for an empty list, which is why the line before requires the known order
            // 1000000000 to appear.
            Assert.IsTrue(results.Results.All(r => r.ShipToMCID == "000000000078" && r.OrderLineSubSystem == "MBR"));
        }

        [TestMethod]
        public void TheChooserListsTheRowsItsSearchParametersSelect()
        {
            // ChooserName picks the chooser definition, and LoadResults asks for rows as well as
            // the form.
            var context = new GenericLookUpViewModel { ChooserName = "CustomerChooser", LoadResults = true };
            // "Smi" is only part of the last name; the test expects it to select exactly one row.
            context.FormCollection["LastName"] = "Smi";

            var chooser = Repository<ChooserRepository>().GetGenericLookUpViewModel("CRM360-Chooser", true, false, context);

            Assert.AreEqual(1, chooser.TotalRecords);
            Assert.AreEqual("Robert J Smith", chooser.DataSource.Rows[0]["LabelName"]);
        }

        [TestMethod]
        public void AChooserThatNoFileDefinesGivesNoModel()
        {
            // A chooser name with no definition makes the repository return null instead of
            // throwing.
            Assert.IsNull(Repository<ChooserRepository>().GetGenericLookUpViewModel("CRM360-Chooser", true, false, new GenericLookUpViewModel { ChooserName = "NoSuchChooser" }));
        }

        [TestMethod]
        public void TheSqlChooserListsItsQuerysRowsThatMatchTheDescription()
        {
            var context = new GenericLookUpViewModel { ChooserName = "SQLChooser", LoadResults = true };
            // The query is set on the model, not posted in the form, with @SUBSYSTEM bound to
            // "CUS" through the dictionary.
            context.SQLQuery = Tuple.Create("SELECT CODE, DESCR FROM APP_CODE WHERE SUBSYSTEM = @SUBSYSTEM AND TYPE = 'CUSTOMER_STATUS'", new Dictionary<string, string> { { "SUBSYSTEM", "CUS" } });
            // The lower-case fragment "inact" in the description field is expected to leave only
            // the INACTIVE row.
            context.FormCollection["Desc"] = "inact";

            var chooser = Repository<ChooserRepository>().GetGenericLookUpViewModel("Reporting-ReportDetail", true, false, context);

            Assert.AreEqual("INACTIVE", chooser.DataSource.Rows.Cast<System.Data.DataRow>().Single()["CODE"]);
            // The first control of the first row of the first group is a text box labeled with the
            // query's first column, CODE.
            Assert.AreEqual("CODE", ((Milerel.Web.Models.Shared.Chooser.GenericLookUpTextBoxControlInfoViewModel)chooser.Controls[0][0][0]).LabelText);
        }

        [TestMethod]
        public void TheSqlChooserDoesNotRunAQueryPostedWithTheForm()
        {
            var context = new GenericLookUpViewModel { ChooserName = "SQLChooser", LoadResults = true };
            // Here the query arrives only as a form field while SQLQuery stays unset, and zero
            // records shows that the posted text is not run.
            context.FormCollection["SQLQuery"] = "SELECT CODE, DESCR FROM APP_CODE WHERE SUBSYSTEM = 'CUS' AND TYPE = 'CUSTOMER_STATUS'";

            var chooser = Repository<ChooserRepository>().GetGenericLookUpViewModel("Reporting-ReportDetail", true, false, context);

            Assert.AreEqual(0, chooser.TotalRecords);
        }

        [TestMethod]
        public void AWebLoginNameAlreadyTakenIsPassedBackAsAnIssue()
        {
            var repository = Repository<WebLoginRepository>();
            var first = repository.SaveWebCredentials("WebLogin", false, new WebLoginViewModel { MasterCustomerId = "000000000078", SubCustomerId = 0, WebUserName = "rsmith", NewEmailAddress = "robert.smith@example.org", PrimaryEmailAddress = "robert.smith@example.org", Password = "Secret1!" });
            // If the first save fails, the assertion message lists its issues joined by "|".
            Assert.IsTrue(first.IsAccountCreated, string.Join("|", first.Issues.Select(i => i.Message)));

            // This is a different constituent asking for the same user name, "rsmith".
            var second = repository.SaveWebCredentials("WebLogin", false, new WebLoginViewModel { MasterCustomerId = "000000000079", SubCustomerId = 0, WebUserName = "rsmith", NewEmailAddress = "other@example.org", Password = "Secret1!" });

            Assert.IsFalse(second.IsAccountCreated);
            Assert.AreEqual(1, second.Issues.Count);
            // A refused save hands the password back cleared.
            Assert.AreEqual(string.Empty, second.Password);
        }
        /// <summary>
        /// A new order of one T-shirt (25.00) paid by check at the desk: batch B0001 opened for
        /// edit (the claim the site sets), then the payment screen's steps. Gives the receipt.
        /// </summary>
        private static long PayByCheck(decimal amount, out string orderNumber)
        {
            // The business context uses the same user, organization and organization unit as the
            // request's claims.
            var context = new BusinessContext("ADMIN", "MILEREL", "MILEREL");
            var orders = (API.Generated.OrderInfo.OrderMasters)Global.GetCollection(context, NamespaceEnum.OrderInfo, "OrderMasters");
            var order = orders.CreateNewOrder("000000000078", 0, "", 0, "ORD001");
            // One line is added; its 25.00 price is what the balance test relies on (25.00 − 10.00
            // = 15.00).
            order.AddProduct(1, 1);
            // && short-circuits, so the order is saved only after it validates and prices.
            Assert.IsTrue(order.ValidateOrderAndCalculatePrice() && orders.Save());
            // The order number is read after the save, which assigns it.
            orderNumber = order.OrderNumber;
            var batches = (API.Generated.AccountingInfo.ARBatches)Global.GetCollection(context, NamespaceEnum.AccountingInfo, "ARBatches");
            batches.Filter.Add("Batch", "B0001");
            batches.Fill();
            // batches[0] fails if batch B0001 is not seeded, and the batch must open for edit
            // before a payment can go into it.
            Assert.IsTrue(batches[0].OpenBatchForEdit());
            var identity = (ClaimsIdentity)Http.User.Identity;
            // The claim is added only if it is missing, because this helper runs in several tests
            // against the one shared identity.
            if (!identity.HasClaim("CurrentOpenBatchId", "B0001")) identity.AddClaim(new Claim("CurrentOpenBatchId", "B0001"));

            var far = Repository<FARRepository>();
            // The first screen step checks the open batch for this order and is given a new
            // view-model guid.
            var screen = far.CheckValidPaymentBatch(true, new AcceptPaymentModel { OrderNumber = orderNumber, ViewModelGuid = Guid.NewGuid().ToString() });
            // A caller guid is set before the screen model is built, since the later steps pair
            // models by these two guids.
            screen.CallerViewModelGuid = Guid.NewGuid().ToString();
            screen = far.GetAcceptPaymentModel("AcceptPayment", true, screen);
            // The posted payment reuses the screen's two guids so the repository matches it to the
            // model from the previous step, and adds amount, check type, check number and payor.
            var payment = far.GetAcceptPaymentModel("AcceptPayment", true, new AcceptPaymentModel { ViewModelGuid = screen.ViewModelGuid, CallerViewModelGuid = screen.CallerViewModelGuid,
                OrderNumber = orderNumber, Amount = amount, PaymentType = "CHECK", CheckNo = "101", PayorMCID = "000000000078" });
            // If ApplyPayment returns false, the message lists the payment's issues.
            Assert.IsTrue(far.ApplyPayment("AcceptPayment", true, payment), string.Join("|", payment.Issues.Select(i => i.Message)));
            // long.Parse throws if the receipt number is empty or not numeric.
            return long.Parse(payment.ReceiptNo);
        }

        [TestMethod]
        public void ACheckPaymentWritesItsTransactionAndLowersTheLineBalance()
        {
            string orderNumber;
            // Pays 10.00 of the 25.00 order.
            long receipt = PayByCheck(10m, out orderNumber);

            var transactions = (API.Generated.AccountingInfo.ARTransactions)Global.GetCollection(new BusinessContext("ADMIN", "MILEREL", "MILEREL"), NamespaceEnum.AccountingInfo, "ARTransactions");
            transactions.Filter.Add("ReceiptNumber", receipt.ToString());
            transactions.Fill();
            // The receipt has exactly one transaction, and its amount is stored as negative,
            // −10.00 for the 10.00 paid.
            Assert.AreEqual(-10m, transactions.Cast<API.Generated.AccountingInfo.ARTransaction>().Single().ActualAmount);
            var balances = (API.Generated.OrderInfo.OrderBalanceViewList)Global.GetCollection(new BusinessContext("ADMIN", "MILEREL", "MILEREL"), NamespaceEnum.OrderInfo, "OrderBalanceViewList");
            balances.Filter.Add("OrderNumber", orderNumber);
            balances.Fill();
            // 25.00 ordered − 10.00 paid leaves 15.00 on the line.
            Assert.AreEqual(15m, balances[0].ActualBalanceAmount);
            var receipts = (API.Generated.AccountingInfo.ARReceipts)Global.GetCollection(new BusinessContext("ADMIN", "MILEREL", "MILEREL"), NamespaceEnum.AccountingInfo, "ARReceipts");
            receipts.Filter.Add("ReceiptNumber", receipt.ToString());
            receipts.Fill();
            // The check number "101" given in PayByCheck is kept as the receipt's check reference.
            Assert.AreEqual("101", receipts[0].CheckReference);
        }

        [TestMethod]
        public void ReceiptReviewShowsTheReceiptAndTheLineItPaid()
        {
            string orderNumber;
            long receipt = PayByCheck(10m, out orderNumber);

            // The review comes from an API helper object fetched by namespace and name, not from a
            // repository.
            var review = Global.GetHelperObject<API.Base.AccountingInfo.ReceiptReviewHelper>(NamespaceEnum.AccountingInfo, "ReceiptReviewHelper").CreateReceiptReview(new BusinessContext("ADMIN", "MILEREL", "MILEREL"), receipt);

            Assert.AreEqual(10m, review.Receipt.ActualAmount);
            Assert.AreEqual(orderNumber, review.Details.Single().OrderNumber);
            // The receipt paid exactly one line, the new order's, and the whole 10.00 went to it.
            Assert.AreEqual(10m, review.Details.Single().ReceiptAmount);
        }

        [TestMethod]
        public void TheEmailAWebLoginIsMadeWithIsSavedAtTheDefaultLocation()
        {
            // Only the new email address is given here, with no primary address, for a constituent
            // that is not the seeded Smith.
            var created = Repository<WebLoginRepository>().SaveWebCredentials("WebLogin", false, new WebLoginViewModel { MasterCustomerId = "COTTONWOOD", SubCustomerId = 0, WebUserName = "cottonwood", NewEmailAddress = "orders@cottonwood.example.org", Password = "Secret1!" });

            Assert.IsTrue(created.IsAccountCreated, string.Join("|", created.Issues.Select(i => i.Message)));
            var emails = (API.Generated.CustomerInfo.CustomerCommunications)Milerel.Global.GetCollection(new BusinessContext("ADMIN", "MILEREL", "MILEREL"), NamespaceEnum.CustomerInfo, "CustomerCommunications");
            emails.Filter.Add("MasterCustomerId", "COTTONWOOD");
            emails.Fill();
            // Single requires exactly one communication row for the constituent, and its location
            // must be HOME.
            Assert.AreEqual("HOME", emails.Cast<API.Generated.CustomerInfo.CustomerCommunication>().Single().CommLocationCode);
        }

        [TestMethod]
        public void AnAddressMarkedPrimaryHeadsTheAddressList()
        {
            // Each call builds its own repository and view model with a new guid, so no screen
            // state carries over between the two marks.
            Func<long, string, Milerel.Web.Models.Shared.CustomerAddress.ConstituentAddressInfoViewModel> mark = (id, type) => Repository<SharedRepository>().MarkAddressAsPrimary("ConstituentAddressInfoView", true,
                new Milerel.Web.Models.Shared.CustomerAddress.ConstituentAddressInfoViewModel { MasterCustomerId = "000000000078", SelectedCusAddressID = id, SelectedAddressType = type, ViewModelGuid = Guid.NewGuid().ToString() });

            // Address 72 is marked first and must become the one with PrioritySeq 0; the second
            // call then moves the primary back to address 1 as HOME.
            Assert.AreEqual("BUSINESS", mark(72, "BUSINESS").CustomerAddresses.Single(a => a.PrioritySeq == 0).AddressTypeCode);
            Assert.AreEqual("HOME", mark(1, "HOME").CustomerAddresses.Single(a => a.PrioritySeq == 0).AddressTypeCode);
        }

        [TestMethod]
        public void EachListedAddressCarriesItsOwnJobTitle()
        {
            var details = (API.Generated.CustomerInfo.CustomerAddressDetails)Milerel.Global.GetCollection(new BusinessContext("ADMIN", "MILEREL", "MILEREL"), NamespaceEnum.CustomerInfo, "CustomerAddressDetails");
            details.Filter.Add("MasterCustomerId", "000000000078");
            details.Fill();
            // Only address 72's detail gets the new title before the collection is saved.
            details.Cast<API.Generated.CustomerInfo.CustomerAddressDetail>().Single(d => d.CustomerAddressId == 72).JobTitle = "Treasurer";
            Assert.IsTrue(details.Save());

            var listed = Repository<SharedRepository>().GetAllAddressListingForCustomer("AddressesListView", false, new Milerel.Web.Models.Shared.ModuleContext { MasterCustomerId = "000000000078" });

            // The listing keeps the primary address apart from the secondary ones, so both are
            // joined to find an address by id.
            var addresses = listed.SecondaryAddresses.Concat(new[] { listed.PrimaryAddress }).ToList();
            Assert.AreEqual("Treasurer", addresses.Single(a => a.CusAddressID == 72).JobTitle);
            // Address 1 must not pick up the title saved on address 72.
            Assert.AreNotEqual("Treasurer", addresses.Single(a => a.CusAddressID == 1).JobTitle);
        }

        [TestMethod]
        public void AnUpdateThatKeepsNoStateSavesThePostedValue()
        {
            // Each call reads the detail fresh from the database; Single requires constituent
            // 000000000079 to have exactly one address detail.
            Func<API.Generated.CustomerInfo.CustomerAddressDetail> detail = () =>
            {
                var details = (API.Generated.CustomerInfo.CustomerAddressDetails)Milerel.Global.GetCollection(new BusinessContext("ADMIN", "MILEREL", "MILEREL"), NamespaceEnum.CustomerInfo, "CustomerAddressDetails");
                details.Filter.Add("MasterCustomerId", "000000000079");
                details.Fill();
                return details.Cast<API.Generated.CustomerInfo.CustomerAddressDetail>().Single();
            };
            var identity = (ClaimsIdentity)Http.User.Identity;
            // The super-user claim is only needed for the update, so it is removed in finally and
            // later tests on the shared identity do not see it.
            identity.AddClaim(new Claim("IsSuperUser", "Y"));
            try
            {
                // The update gets a new view-model guid, so nothing about the record is in the
                // session; only the posted JobTitle value and the record's UniqueKey identify it.
                var updated = Repository<CRUDRepository>().Update("CRM360-Addresses", false, new Dictionary<string, string> { { "JobTitle", "Secretary" } }, new Milerel.Web.Models.Shared.CRUD.CRUDViewModel
                {
                    ViewModelGuid = Guid.NewGuid().ToString(), FormId = "AddressDetail", NamespaceName = "CustomerInfo", TypeName = "CustomerAddressDetails", Fields = new[] { "JobTitle" }, RecordDetail = { ObjectID = detail().UniqueKey }
                });

                // IsUpdatedSucessfully is nullable, and .Value throws if the repository left it
                // unset.
                Assert.IsTrue(updated.IsUpdatedSucessfully.Value, string.Join("|", updated.Issues.Select(i => i.Message)));
            }
            finally
            {
                identity.RemoveClaim(identity.FindFirst("IsSuperUser"));
            }
            // The stored value is read back after the claim is removed.
            Assert.AreEqual("Secretary", detail().JobTitle);
        }

        [TestMethod]
        public void ADisabledWebLoginReadsBackDisabled()
        {
            var repository = Repository<WebLoginRepository>();
            // The login's creation is not checked here; the test only needs "jsmith" to exist.
            repository.SaveWebCredentials("WebLogin", false, new WebLoginViewModel { MasterCustomerId = "000000000079", SubCustomerId = 0, WebUserName = "jsmith", NewEmailAddress = "jane.smith@example.org", PrimaryEmailAddress = "jane.smith@example.org", Password = "Secret1!" });

            // DisableAccount is passed as the string "true".
            var disabled = repository.EnableDisableAccountWebCredentials(new WebLoginViewModel { WebUserName = "jsmith", DisableAccount = "true" });

            Assert.AreEqual(0, disabled.Issues.Count);
            // The login is read back by constituent, not by user name.
            Assert.IsFalse(repository.GetWebCredentials("WebLogin", false, new WebLoginContext { MasterCustomerId = "000000000079", SubCustomerId = 0 }).IsAccountEnabled);
        }

        [TestMethod]
        public void ANewBankDraftAccountIsSavedActive()
        {
            var repository = Repository<SharedRepository>();
            // The first call with the screen flag set loads the empty form and its lists; the
            // second call posts the filled form under the same guid.
            var form = repository.GetAddCustomerEftVM("AddCustomerEft", true, new CustomerEftVM { MasterCustomerId = "000000000078", ViewModelGuid = Guid.NewGuid().ToString() });
            Assert.IsTrue(form.AcctTypeList.Any(a => a.Code == "CHECKING"));
            // The first eight characters of the guid make the description unique to this run, so
            // Single finds this account among those saved by earlier runs.
            form.AccountDescription = "Household " + form.ViewModelGuid.Substring(0, 8);
            form.AccountTypeCode = "CHECKING";
            form.BankName = "First Bank";
            form.BankAccountNumber = "123456789";
            form.RoutingNumber = "071000013";
            form.PrenoteStatusCode = "PENDING";

            var posted = repository.GetAddCustomerEftVM("AddCustomerEft", true, form);
            Assert.IsTrue(repository.SaveCustomerEft(posted), string.Join("|", posted.Issues.Select(i => i.Message)));

            var accounts = (API.Generated.CustomerInfo.CustomerEftInfoList)Milerel.Global.GetCollection(new BusinessContext("ADMIN", "MILEREL", "MILEREL"), NamespaceEnum.CustomerInfo, "CustomerEftInfoList");
            accounts.Filter.Add("MasterCustomerId", "000000000078");
            accounts.Fill();
            // The new account must be saved with ActiveFlag "Y".
            Assert.AreEqual("Y", accounts.Cast<API.Generated.CustomerInfo.CustomerEftInfo>().Single(a => a.AccountDescription == form.AccountDescription).ActiveFlag);
        }

        [TestMethod]
        public void TheCardFormOffersTheCreditCardReceiptTypes()
        {
            var form = Repository<SharedRepository>().GetAddOrEditCustomerCreditCardVM("AddCustomerCreditCard", false, new CustomerCreditCardVM { MasterCustomerId = "000000000078" });

            // CollectionAssert.AreEqual checks count and order, so VISA must be the only receipt
            // type offered.
            CollectionAssert.AreEqual(new[] { "VISA" }, form.ReceiptTypeList.Select(r => r.Code).ToArray());
        }

        [TestMethod]
        public void APictureIsReadFromItsAddressEachTimeItIsOpened()
        {
            // The picture screen reads the stored picture back over HTTP, from a server here.
            byte[] png = Convert.FromBase64String("iVBORw0KGgoAAAANSUhEUgAAAAQAAAAECAIAAAAmkwkpAAAAEElEQVR4nGM4IScHRwzEcQCxYxBBO0tjggAAAABJRU5ErkJggg==");
            // Binding to port 0 lets the system pick a free loopback port; it is read and released
            // so that HttpListener can take it.
            var listener = new System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0);
            listener.Start();
            int port = ((System.Net.IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            var server = new System.Net.HttpListener();
            // HttpListener prefixes must end with a slash.
            server.Prefixes.Add("http://127.0.0.1:" + port + "/");
            server.Start();
            // The background loop answers every request with the same PNG, whatever its path,
            // until the listener stops.
            System.Threading.Tasks.Task.Run(() =>
            {
                while (server.IsListening)
                {
                    var context = server.GetContext();
                    context.Response.ContentType = "image/png";
                    context.Response.ContentLength64 = png.Length;
                    context.Response.OutputStream.Write(png, 0, png.Length);
                    context.Response.Close();
                }
            });
            try
            {
                // Three passes, each with a fresh repository; each must fetch without issues and
                // reach the crop step.
                for (int i = 0; i < 3; i++)
                {
                    var picture = Repository<PictureRepository>().GetImageFromHttpUrl("PictureContainerView", false,
                        new Milerel.Web.Models.Shared.Picture.PictureContainerViewModel { ImageURL = "http://127.0.0.1:" + port + "/1.profile.png" });
                    Assert.AreEqual(0, picture.Issues.Count, string.Join("|", picture.Issues.Select(x => x.Message)));
                    Assert.AreEqual(Milerel.Web.Models.Shared.Picture.PictureStep.CropText, picture.PictureStep);
                }
            }
            finally
            {
                // Stopping the listener ends IsListening, so the loop stops taking requests.
                server.Stop();
            }
        }

        [TestMethod]
        public void AVisaNumberFailingItsCheckDigitIsRefused()
        {
            var repository = Repository<SharedRepository>();
            var form = repository.GetAddOrEditCustomerCreditCardVM("AddCustomerCreditCard", true, new CustomerCreditCardVM { MasterCustomerId = "000000000078", ViewModelGuid = Guid.NewGuid().ToString() });
            form.ReceiptType = "VISA";
            // Sixteen digits beginning with 4, as a Visa number does, with a last digit that fails
            // the check-digit test.
            form.CardNum = "4111111111111112";
            // The expiry and security code are filled in so that only the card number can cause
            // the refusal.
            form.ExpirationDate = new DateTime(2029, 12, 31);
            form.SecNum = "123";

            var posted = repository.GetAddOrEditCustomerCreditCardVM("AddCustomerCreditCard", true, form);

            Assert.IsFalse(repository.SaveCustomerCreditCard(posted));
            // Exactly one error issue must be raised, and its key must contain the
            // invalid-card-number key.
            StringAssert.Contains(posted.ErrorIssues.Single().IssueKey, "PAYMENT_INVALID_CREDIT_CARD_NUMBER_ISSUE");
        }

        [TestMethod]
        public void TheFamilyChooserListsTheConstituentAndHisHousehold()
        {
            var context = new GenericLookUpViewModel { ChooserName = "FamilyChooser", LoadResults = true };
            // The constituent whose household is listed is passed as a form field.
            context.FormCollection["MasterCustomerId"] = "000000000078";

            var chooser = Repository<ChooserRepository>().GetGenericLookUpViewModel("Order-OrderPrep", true, false, context);

            // AreEquivalent ignores order but needs exactly these two names, the constituent and
            // one household member.
            CollectionAssert.AreEquivalent(new[] { "Robert J Smith", "Mary Jones" }, chooser.DataSource.Rows.Cast<System.Data.DataRow>().Select(r => r["LabelName"]).ToArray());
        }
    }
}
