/*
 * Runs the generated controllers through the site's controller factory inside one shared,
 * signed-in request that StartUp builds. Controller<T> makes a controller by name, or, when given
 * null, by type through the factory's non-public GetControllerInstance. Some tests round-trip
 * through the API. One creates a constituent with Global.GetCollection, edits it through the
 * controller and reloads it. Another views a committee with one controller instance and reads it
 * back through another, so it depends on state kept between controllers.
 */
using System;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Security.Claims;
using System.Web;
using System.Web.Hosting;
using System.Web.Mvc;
using System.Web.Routing;
using System.Web.SessionState;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.Web.App.Framework.Infrastructure;
using Milerel.Web.Models.Generated.CRM360;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using AllReportVM = Milerel.Web.Models.Generated.Reporting.AllReportVM;
using CommitteeHome = Milerel.Web.Models.Generated.Committee.HomeViewModel;
using CommitteeContext = Milerel.Web.Models.Generated.Committee.Contexts.ModuleContext;
using UpcomingEventsViewModel = Milerel.Web.Models.Generated.Meeting.UpcomingEventsViewModel;

namespace Milerel.Web.Controllers.Generated.Tests
{
    /// <summary>
    /// Milerel.Web.Controllers.Generated's controllers as the site's controller factory hands them out, with the site's
    /// controller and repository layers (Data/Environment.xml), a signed-in ADMIN request with a
    /// session, the site's validation issues and the API on the database that db/pg.sh starts.
    /// </summary>
    [TestClass]
    public class ControllerTests
    {
        /// <summary>
        /// The one request every controller is made for; StartUp sets it and Controller&lt;T&gt;
        /// reuses it.
        /// </summary>
        private static HttpContext Http;

        private sealed class Request : SimpleWorkerRequest
        {
            private static readonly string Root = AppDomain.CurrentDomain.BaseDirectory;
            public Request() : base("/", Root, "", "", TextWriter.Null) { }
            /// <summary>
            /// Maps "/x" to Root plus "x", so virtual paths resolve into the output folder.
            /// </summary>
            public override string MapPath(string virtualPath) { return Path.Combine(Root, virtualPath.TrimStart('/')); }
        }

        [ClassInitialize]
        public static void StartUp(TestContext testContext)
        {
            // Starting System.Web swaps in the web configuration system, which finds no Web.config
            // here: the test's own configuration is put back.
            var configSystem = typeof(ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic | BindingFlags.Static);
            // Captured before the HttpContext is built, because building it is what swaps the
            // configuration system.
            var exeConfig = configSystem.GetValue(null);
            AppDomain.CurrentDomain.SetData(".appVPath", "/");
            Http = new HttpContext(new Request());
            configSystem.SetValue(null, exeConfig);
            // An in-process, cookie-based session with a 20-minute timeout, so HttpContext.Session
            // is not null for the controllers.
            SessionStateUtility.AddHttpSessionStateToContext(Http, new HttpSessionStateContainer("test", new SessionStateItemCollection(),
                new HttpStaticObjectsCollection(), 20, true, HttpCookieMode.UseCookies, SessionStateMode.InProc, false));
            // The non-empty authentication type makes the identity authenticated, and the claims
            // give user, organisation and unit.
            Http.User = new ClaimsPrincipal(new ClaimsIdentity(new[] { new Claim("UserId", "ADMIN"), new Claim("OrgId", "MILEREL"), new Claim("OrgUnitId", "MILEREL") }, "ApplicationCookie"));
            HttpContext.Current = Http;
            InfrastructureInitializer.Initialize();
            StateConfigInitializer.Initialize();
        }

        /// <summary>
        /// The controller the site's factory makes for the name; a controller the layer map lacks (MVC
        /// finds it by its type through its routes) is made from the type, with its repository.
        /// </summary>
        private static T Controller<T>(string name) where T : Controller
        {
            // The signed-in request: HttpContext.Current does not flow into the test methods.
            HttpContext.Current = Http;
            var factory = new MilerelControllerFactory();
            var requestContext = new RequestContext(new HttpContextWrapper(Http), new RouteData());
            // With a name, the factory's public path resolves it. With null, reflection calls the
            // non-public GetControllerInstance with typeof(T), for controllers the layer map
            // lacks.
            return name != null ? (T)factory.CreateController(requestContext, name)
                : (T)factory.GetType().GetMethod("GetControllerInstance", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(factory, new object[] { requestContext, typeof(T) });
        }

        [TestMethod]
        public void TheConstituentsHomeShowsTheSeededConstituent()
        {
            // The seeded constituent's id with sub id 0; the Index view's model is expected to
            // name it Robert J Smith.
            var result = (ViewResult)Controller<CRM360Controller>("CRM360").DetailWithContext("000000000078", 0);

            Assert.AreEqual("Index", result.ViewName);
            Assert.AreEqual("Robert J Smith", ((MainViewModel)result.Model).DetailView.ConstituentName);
        }

        [TestMethod]
        public void AnIndividualWithoutAnAddressComesBackWithTheIssues()
        {
            var controller = Controller<CRM360Controller>("CRM360");
            // The first call opens the form and gives it a ViewModelGuid. The save reuses that
            // guid with only a name filled in, so the missing address fields come back as error
            // issues, such as one whose key ends in BUSINESS_OBJECT_PROPERTY_MISSING_ISSUE:City.
            var form = (IndividualNameAndAddressViewModel)((PartialViewResult)controller.CreateIndividualNameAndAddress("CreateIndividualNameAndAddressView", new ModuleContext { CustomerType = "I" })).Model;

            var result = (PartialViewResult)controller.SaveIndividualNameAndAddress("CreateIndividualNameAndAddressView", new IndividualNameAndAddressViewModel { ViewModelGuid = form.ViewModelGuid, CustomerType = "I", FirstName = "Jane", LastName = "Doe" });

            Assert.AreEqual("CreateIndividualNameAndAddress", result.ViewName);
            Assert.IsTrue(((ConstituentNameAndAddressViewModel)result.Model).ErrorIssues.Any(i => i.IssueKey.EndsWith("BUSINESS_OBJECT_PROPERTY_MISSING_ISSUE:City")));
        }

        [TestMethod]
        public void AnEditedNameIsSavedAndAPrefixNotInTheListIsRefused()
        {
            var customers = (API.Generated.CustomerInfo.IndividualCustomers)Global.GetCollection(new API.Core.BusinessContext("ADMIN", "MILEREL", "MILEREL"), TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "IndividualCustomers");
            var customer = (API.Generated.CustomerInfo.IndividualCustomer)customers.Add();
            customer.RecordType = "I";
            customer.FirstName = "Ben";
            // The "N" format has no hyphens, so the first eight characters of a new guid are hex
            // digits that make the last name unique across reruns.
            customer.LastName = "Edit" + Guid.NewGuid().ToString("N").Substring(0, 8);
            // Save must succeed before the customer's MasterCustomerId is used for the edit form.
            Assert.IsTrue(customers.Save());
            var form = (IndividualNameInfoMainViewModel)((PartialViewResult)Controller<CRM360Controller>("CRM360").EditIndividualNameInfo("IndividualNameInfoEditView", new ModuleContext { MasterCustomerId = customer.MasterCustomerId })).Model;

            form.IndividualNameInfoViewModel.FirstName = "Benjamin";
            // Posting the edited form is expected to save the new first name. Each call gets a
            // fresh controller from the factory.
            var saved = (IndividualNameInfoMainViewModel)((PartialViewResult)Controller<CRM360Controller>("CRM360").EditIndividualNameInfo(form)).Model;
            form.IndividualNameInfoViewModel.Prefix = "SIR";
            var controller = Controller<CRM360Controller>("CRM360");
            // The same form, now with an unlisted prefix, goes to a controller kept in a variable,
            // so its ModelState can be read afterwards.
            controller.EditIndividualNameInfo(form);

            var reloaded = (API.Generated.CustomerInfo.IndividualCustomers)Global.GetCollection(new API.Core.BusinessContext("ADMIN", "MILEREL", "MILEREL"), TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "IndividualCustomers");
            // A fresh collection filtered on the new id reads back what the save stored, not the
            // in-memory object.
            reloaded.Filter.Add("MasterCustomerId", customer.MasterCustomerId);
            reloaded.Fill();
            Assert.AreEqual("Benjamin", saved.IndividualNameInfoViewModel.FirstName);
            // The label name is expected to be rebuilt from the saved first name and the last
            // name, for example "Benjamin Edit1a2b3c4d".
            Assert.AreEqual("Benjamin " + customer.LastName, reloaded[0].LabelName);
            // The refusal is a model-level error under the empty key, with exactly one message.
            Assert.AreEqual("Prefix is not valid.", controller.ModelState[string.Empty].Errors.Single().ErrorMessage);
        }

        [TestMethod]
        public void TheMeetingsWeekListsTheSeededConference()
        {
            var result = (PartialViewResult)Controller<MeetingController>("Meeting").UpcomingEvents(null, new UpcomingEventsViewModel());

            Assert.AreEqual("Annual Conference", ((UpcomingEventsViewModel)result.Model).UpcomingEvents.Single().EventName);
        }

        [TestMethod]
        public void AViewedCommitteeIsListedOnTheCommitteesHome()
        {
            // The null name takes the reflection path, so GenCommitteeController is made by type.
            // Viewing committee BOARD is expected to put it on the recent list.
            Controller<Base.GenCommitteeController>(null).CommitteeSummary("CommitteeSummaryView", new CommitteeContext { MasterCustomerId = "BOARD" });

            // A separate controller instance builds the committees home, whose recent list is
            // expected to include the committee just viewed.
            var result = (PartialViewResult)Controller<CommitteeController>("Committee").Home(null, new CommitteeHome());

            Assert.IsTrue(((CommitteeHome)result.Model).RecentConstituents.Any(c => c.MasterCustomerId == "BOARD"));
        }

        [TestMethod]
        public void TheReportsListHasTheReportTheUserMayRun()
        {
            var result = (PartialViewResult)Controller<ReportingController>("Reporting").GetAllReports(new AllReportVM());

            Assert.AreEqual("AllReports", result.ViewName);
            // Single also checks that exactly one report is listed.
            Assert.AreEqual("CUS_LIST", ((AllReportVM)result.Model).SearchResult.Single().ReportID);
        }

        [TestMethod]
        public void ABatchThatDoesNotExistOffersNoActions()
        {
            var result = (JsonResult)Controller<AccountingBatchController>("AccountingBatch").BatchActions("NOSUCH");

            // The JSON data's type is not known here, so its actions property is read by
            // reflection and cast to List<string>; an unknown batch is expected to give an empty
            // list.
            Assert.AreEqual(0, ((System.Collections.Generic.List<string>)result.Data.GetType().GetProperty("actions").GetValue(result.Data)).Count);
        }
    }
}
