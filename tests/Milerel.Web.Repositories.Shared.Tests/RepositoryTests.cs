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
using Milerel.Web.Models.Shared.CustomerCreditCard;
using Milerel.Web.Models.Shared.CustomerEft;
using Milerel.Web.Models.Shared.Search.CRM360;
using Milerel.Web.Models.Shared.WebLogin;
using TIMSS.Client.Implementation.Security.Authentication;
using TIMSS.Enumerations;

namespace Milerel.Web.Repositories.Shared.Tests
{
    /// <summary>
    /// Part 031's repositories as the site's controllers get them: the API on the database that
    /// db/pg.sh starts, a signed-in ADMIN request with a session, and the site's chooser folder.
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

        [TestMethod]
        public void SearchingForALastNameFindsTheSeededConstituent()
        {
            var results = Repository<CRM360SearchRepository>().GetSearchResultsViewModel("SearchResultsView", false, new CRM360SearchVM { SearchString = " Smith " }, "SearchDataView");

            var smith = results.Results.Single();
            Assert.AreEqual("000000000078", smith.Mcid);
            Assert.AreEqual(0, smith.Scid);
            Assert.AreEqual("Robert J Smith", smith.LabelName);
        }

        [TestMethod]
        public void TheChooserListsTheRowsItsSearchParametersSelect()
        {
            var context = new GenericLookUpViewModel { ChooserName = "CustomerChooser", LoadResults = true };
            context.FormCollection["LastName"] = "Smi";

            var chooser = Repository<ChooserRepository>().GetGenericLookUpViewModel("CRM360-Chooser", true, false, context);

            Assert.AreEqual(1, chooser.TotalRecords);
            Assert.AreEqual("Robert J Smith", chooser.DataSource.Rows[0]["LabelName"]);
        }

        [TestMethod]
        public void AChooserThatNoFileDefinesGivesNoModel()
        {
            Assert.IsNull(Repository<ChooserRepository>().GetGenericLookUpViewModel("CRM360-Chooser", true, false, new GenericLookUpViewModel { ChooserName = "NoSuchChooser" }));
        }

        [TestMethod]
        public void AWebLoginNameAlreadyTakenIsPassedBackAsAnIssue()
        {
            var repository = Repository<WebLoginRepository>();
            var first = repository.SaveWebCredentials("WebLogin", false, new WebLoginViewModel { MasterCustomerId = "000000000078", SubCustomerId = 0, WebUserName = "rsmith", NewEmailAddress = "robert.smith@example.org", PrimaryEmailAddress = "robert.smith@example.org", Password = "Secret1!" });
            Assert.IsTrue(first.IsAccountCreated, string.Join("|", first.Issues.Select(i => i.Message)));

            var second = repository.SaveWebCredentials("WebLogin", false, new WebLoginViewModel { MasterCustomerId = "000000000079", SubCustomerId = 0, WebUserName = "rsmith", NewEmailAddress = "other@example.org", Password = "Secret1!" });

            Assert.IsFalse(second.IsAccountCreated);
            Assert.AreEqual(1, second.Issues.Count);
            Assert.AreEqual(string.Empty, second.Password);
        }

        [TestMethod]
        public void ANewBankDraftAccountIsSavedActive()
        {
            var repository = Repository<SharedRepository>();
            var form = repository.GetAddCustomerEftVM("AddCustomerEft", true, new CustomerEftVM { MasterCustomerId = "000000000078", ViewModelGuid = Guid.NewGuid().ToString() });
            Assert.IsTrue(form.AcctTypeList.Any(a => a.Code == "CHECKING"));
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
            Assert.AreEqual("Y", accounts.Cast<API.Generated.CustomerInfo.CustomerEftInfo>().Single(a => a.AccountDescription == form.AccountDescription).ActiveFlag);
        }

        [TestMethod]
        public void TheCardFormOffersTheCreditCardReceiptTypes()
        {
            var form = Repository<SharedRepository>().GetAddOrEditCustomerCreditCardVM("AddCustomerCreditCard", false, new CustomerCreditCardVM { MasterCustomerId = "000000000078" });

            CollectionAssert.AreEqual(new[] { "VISA" }, form.ReceiptTypeList.Select(r => r.Code).ToArray());
        }
    }
}
