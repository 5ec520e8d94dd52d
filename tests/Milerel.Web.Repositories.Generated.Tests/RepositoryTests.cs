using System;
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
using Milerel.Web.Models.Generated.AccountingBatch;
using Milerel.Web.Models.Generated.Committee;
using Milerel.Web.Models.Generated.CRM360;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Models.Generated.Order;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.ValidationIssues;
using TIMSS.Enumerations;
using TIMSS.Client.Implementation.Security.Authentication;
using ModuleContext = Milerel.Web.Models.Generated.CRM360.Contexts.ModuleContext;

namespace Milerel.Web.Repositories.Generated.Tests
{
    /// <summary>
    /// Part 030's repositories as the site's controllers get them: the API on the database that
    /// db/pg.sh starts, a signed-in ADMIN request with a session, and the site's validation issues.
    /// </summary>
    [TestClass]
    public class RepositoryTests
    {
        private sealed class Request : SimpleWorkerRequest
        {
            private static readonly string Root = AppDomain.CurrentDomain.BaseDirectory;
            public Request() : base("/", Root, "", "", TextWriter.Null) { }
            public override string MapPath(string virtualPath) { return Path.Combine(Root, virtualPath.TrimStart('/')); }
        }

        private static HttpContext Http;

        [ClassInitialize]
        public static void StartUp(TestContext testContext)
        {
            // Starting System.Web swaps in the web configuration system, which finds no Web.config
            // here: the test's own configuration is put back.
            var configSystem = typeof(ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic | BindingFlags.Static);
            var exeConfig = configSystem.GetValue(null);
            AppDomain.CurrentDomain.SetData(".appVPath", "/");
            var http = new HttpContext(new Request());
            configSystem.SetValue(null, exeConfig);
            SessionStateUtility.AddHttpSessionStateToContext(http, new HttpSessionStateContainer("test", new SessionStateItemCollection(),
                new HttpStaticObjectsCollection(), 20, true, HttpCookieMode.UseCookies, SessionStateMode.InProc, false));
            http.User = new ClaimsPrincipal(new ClaimsIdentity(new[] { new Claim("UserId", "ADMIN"), new Claim("OrgId", "MILEREL"), new Claim("OrgUnitId", "MILEREL") }, "ApplicationCookie"));
            HttpContext.Current = Http = http;
            Assert.IsTrue(MilerelInitializer.Initialize(AppDomain.CurrentDomain.BaseDirectory, new ImmediateSeatInformationProvider()));
            StateConfiguration.Initialize();
        }

        private static T Repository<T>() where T : Milerel.Web.Controllers.Core.BaseControllerRepository, new()
        {
            // The signed-in request: HttpContext.Current does not flow into the test methods.
            HttpContext.Current = Http;
            return new T { State = StateConfiguration.GetStateInstance() };
        }

        private static T Collection<T>(string name, params string[] filter) where T : BusinessObjectCollection
        {
            var collection = (T)Milerel.Global.GetCollection(new BusinessContext("ADMIN", "MILEREL", "MILEREL"), NamespaceEnum.CustomerInfo, name);
            for (int i = 0; i < filter.Length; i += 2)
                collection.Filter.Add(filter[i], filter[i + 1]);
            collection.Fill();
            return collection;
        }

        [TestMethod]
        public void ANewIndividualIsSavedWithHisAddress()
        {
            var repository = Repository<CRM360Repository>();
            var form = repository.GetIndividualNameAndAddressViewModel("CreateIndividualNameAndAddressView", true, new ModuleContext { CustomerType = "I" });
            var lastName = "Doe" + Guid.NewGuid().ToString("N").Substring(0, 8);
            form.FirstName = "Jane";
            form.LastName = lastName;
            var address = form.CustomerAddressPlaceHolderInfoViewModel.AddressDetailInfoVM.AddressDetail;
            address.AddressTypeCode = "HOME";
            address.AddressLine1 = "5 Elm Street";
            address.City = "Springfield";
            address.State = "IL";
            address.PostalCode = "62704";
            address.LabelName = "Jane " + lastName;

            var saved = repository.SaveConstituentNameAndAddressViewModel("CreateIndividualNameAndAddressView", form);

            Assert.AreEqual(ResultType.Success, saved.ResultType, saved.ResultMessage);
            var customer = Collection<API.Generated.CustomerInfo.IndividualCustomers>("IndividualCustomers", "LastName", lastName).Single();
            Assert.AreEqual("5 Elm Street", ((API.Generated.CustomerInfo.Customer)customer).PrimaryAddress.Address.Address1);
            Assert.AreEqual(((API.Generated.CustomerInfo.Customer)customer).MasterCustomerId, saved.MasterCustomerId);
        }

        private static ConstituentCreateOrEditContactTrackingViewModel ContactTracking(string details, DateTime? dueDate)
        {
            return Repository<CRM360Repository>().UpdateContactTrackingVMAndAPIObj("UpdateConstituentContactTrackingView", true, new ConstituentCreateOrEditContactTrackingViewModel
            {
                MasterCustomerId = "000000000078", ContactType = "PHONE", Topic = "GENERAL", Subject = "INFO", DRATATIXStaffBranchCode = "MAIN",
                StaffAssigned = "ADMIN", ContactDate = DateTime.Today, DueDate = dueDate, Completed = false, Details = details
            });
        }

        [TestMethod]
        public void AContactTrackingEntryIsSavedForTheConstituent()
        {
            var details = "Asked about dues " + Guid.NewGuid();

            Assert.AreEqual(0, ContactTracking(details, null).Issues.Count);

            var activities = Collection<API.Base.CustomerInfo.ContactTrackingActivities>("ContactTrackingActivities", "MasterCustomerId", "000000000078");
            Assert.IsTrue(activities.Cast<API.Generated.CustomerInfo.ContactTrackingActivity>().Any(a => a.ActivityText == details && a.StaffUserId == "ADMIN"));
        }

        [TestMethod]
        public void AFollowUpBeforeTheContactIsShownAsAnError()
        {
            var issue = ContactTracking("Follow-up", DateTime.Today.AddDays(-1)).ErrorIssues.Single();

            StringAssert.Contains(issue.IssueKey, "FOLLOWUP_DATE_SHOULD_BE_GREATER_ISSUE");
        }

        [TestMethod]
        public void OrderEntryAddsTheProductFoundByItsCode()
        {
            var repository = Repository<OrderRepository>();
            var order = repository.GetOrderEntryModel("OrderEntryView", new OrderEntryModel { BillToMCID = "000000000078" });
            var context = new OrderEntryModel { ViewModelGuid = order.ViewModelGuid, ProductCode = "TSHIRT" };
            context.AddProductResult = repository.AddProduct(context);

            order = repository.GetOrderEntryModel("OrderEntryView", context);

            Assert.AreEqual("TSHIRT", order.LineItems.Single().ProductCode);
            Assert.AreEqual(25m, order.Total);
            Assert.AreEqual("Robert J Smith", order.BillToCustomerLabelName);
        }

        [TestMethod]
        public void AProductCodeNoProductHasIsFlagged()
        {
            var repository = Repository<OrderRepository>();
            var context = new OrderEntryModel { BillToMCID = "000000000078", ProductCode = "NOSUCH" };
            context.AddProductResult = repository.AddProduct(context);

            var order = repository.GetOrderEntryModel("OrderEntryView", context);

            Assert.IsTrue(order.IsNoProductsFound);
            Assert.AreEqual(0, order.LineItems.Count);
        }

        /// <summary>A new order for Robert Smith with the products added as the order entry screen adds them.</summary>
        private static OrderEntryModel NewOrder(OrderRepository repository, params string[] productCodes)
        {
            var order = repository.GetOrderEntryModel("OrderEntryView", new OrderEntryModel { BillToMCID = "000000000078" });
            foreach (var productCode in productCodes)
            {
                var context = new OrderEntryModel { ViewModelGuid = order.ViewModelGuid, ProductCode = productCode };
                context.AddProductResult = repository.AddProduct(context);
                order = repository.GetOrderEntryModel("OrderEntryView", context);
            }
            return order;
        }

        [TestMethod]
        public void AnOrderLineIsRemoved()
        {
            var repository = Repository<OrderRepository>();
            var order = NewOrder(repository, "TSHIRT", "CONF");

            repository.DeleteOrderLine(new OrderEntryModel { ViewModelGuid = order.ViewModelGuid, SelectedOrderLineNum = 2 });
            order = repository.GetOrderEntryModel("OrderEntryView", new OrderEntryModel { ViewModelGuid = order.ViewModelGuid });

            Assert.AreEqual("TSHIRT", order.LineItems.Single().ProductCode);
            Assert.AreEqual(25m, order.Total);
        }

        [TestMethod]
        public void ASavedOrderOpensReadOnlyWithItsLinesAndBalance()
        {
            var repository = Repository<OrderRepository>();
            var order = NewOrder(repository, "TSHIRT", "CONF");
            Assert.IsTrue(repository.SaveOrder(order));

            var summary = repository.GetOrderSummaryModel("OrderSummaryView", false, new OrderSummaryModel { OrderNumber = order.OrderNumber });

            CollectionAssert.AreEqual(new[] { "TSHIRT", "CONF" }, summary.OrderSummaryLineItems.Select(l => l.ProductCode).ToArray());
            CollectionAssert.AreEqual(new[] { 25m, 150m }, summary.OrderSummaryLineItems.Select(l => l.ActualTotalAmount).ToArray());
            Assert.AreEqual(175m, summary.OrderBalanceAmount);
        }

        [TestMethod]
        public void TheAnswerPostedToAQuestionIsTakenBySave()
        {
            var repository = Repository<OrderRepository>();
            var order = NewOrder(repository, "FAMILY", "FAMILY");
            Assert.IsFalse(repository.SaveOrder(order));
            var asked = repository.GetOrderEntryModel("OrderEntryView", new OrderEntryModel { ViewModelGuid = order.ViewModelGuid });
            Assert.IsTrue(asked.QuestionIssues.Any(q => q.IssueKey.Contains("ORD_MBR_DUPLICATE_EXISTS_IN_ORDER_ISSUE")));

            var answered = repository.GetOrderEntryModel("OrderEntryView", new OrderEntryModel { ViewModelGuid = order.ViewModelGuid,
                Issues = asked.QuestionIssues.Select(q => (BaseIssueViewModel)new QuestionIssueViewModel { IssueKey = q.IssueKey, SelectedResponse = "Yes" }).ToList() });

            Assert.IsTrue(repository.SaveOrder(answered));
            var summary = repository.GetOrderSummaryModel("OrderSummaryView", false, new OrderSummaryModel { OrderNumber = order.OrderNumber });
            CollectionAssert.AreEqual(new[] { "FAMILY", "FAMILY" }, summary.OrderSummaryLineItems.Select(l => l.ProductCode).ToArray());
        }

        [TestMethod]
        public void AnAdjustmentBatchIsCreatedAndSummed()
        {
            var repository = Repository<AccountingBatchRepository>();
            var batch = repository.GetAccountingBatchModel("BatchEditView", true, new AccountingBatchModel());
            batch.BatchTypeCode = "ADJUSTMENT";

            var saved = repository.SaveAccountingBatchModel("BatchEditView", true, batch);

            Assert.AreEqual(0, saved.Issues.Count, string.Join("|", saved.Issues.Select(i => i.Message)));
            var summary = repository.GetSummaryViewModel("BatchSummaryView", false, new BatchSummaryInfoModel { Batch = batch.Batch });
            Assert.AreEqual("Adjustment", summary.BatchtTypeDesc);
            Assert.AreEqual("AVAILABLE", summary.BatchStatusCode);
            Assert.AreEqual(0, summary.BatchDetailInfo.Count);
        }

        [TestMethod]
        public void ACommitteeKeepsItsNameWhenItsPrimaryContactChanges()
        {
            var repository = Repository<CommitteeRepository>();
            var form = new CommitteePrimaryContactViewModel { ViewModelGuid = Guid.NewGuid().ToString(), MasterCustomerId = "BOARD" };
            repository.GetCommitteePrimaryContactViewModel("CommittePrimaryContactEditView", true, form);

            var saved = repository.UpdatePrimaryContact("CommittePrimaryContactEditView", true, new CommitteePrimaryContactViewModel
            {
                ViewModelGuid = form.ViewModelGuid, MasterCustomerId = "BOARD", PrimaryContactMasterCustomerId = "000000000078", PrimaryContactSubCustomerId = 1
            });

            Assert.AreEqual(0, saved.Issues.Count, string.Join("|", saved.Issues.Select(i => i.Message)));
            var committee = Collection<API.Generated.CustomerInfo.CommitteeCustomers>("CommitteeCustomers", "MasterCustomerId", "BOARD").Cast<API.Generated.CustomerInfo.Customer>().Single();
            Assert.AreEqual("Board of Directors", committee.LabelName);
            Assert.AreEqual(1, committee.PrimaryContactSubCustomerId);
        }
    }
}
