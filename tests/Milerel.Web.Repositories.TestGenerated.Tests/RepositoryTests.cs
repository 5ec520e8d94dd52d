/*
 * Integration tests for the generated and custom demo repositories, set up like the
 * shared-repository tests: one signed-in ADMIN request with a session is built once, and
 * Repository<T> gives each test a fresh repository on it. Tests read constituent 000000000078
 * through profile, overview, summary and validation view models. They create contact-tracking
 * activities directly through the API under the demo organization, then edit and save them through
 * a repository that keeps the edit in the session under a view-model guid. The last test checks
 * that customer info is cached per path until a refresh is asked for.
 */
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
using Milerel.Web.Models.TestGenerated.DemoApi01;
using ModuleContext = Milerel.Web.Models.TestGenerated.DemoCRM360.Contexts.ModuleContext;
using Milerel.Web.Models.TestGenerated.DemoValidations02;
using TIMSS.Client.Implementation.Security.Authentication;
using TIMSS.Enumerations;

namespace Milerel.Web.Repositories.TestGenerated.Tests
{
    /// <summary>
    /// Milerel.Web.Repositories.TestGenerated and Milerel.Web.Repositories.TestGenerated.Custom's demo repositories as the site's demo controllers get them: the API on the
    /// database that db/pg.sh starts and a signed-in ADMIN request with a session.
    /// </summary>
    [TestClass]
    public class RepositoryTests
    {
        /// <summary>
        /// A hosting request rooted at the test's output directory; MapPath drops the leading slash
        /// and joins the rest to that directory.
        /// </summary>
        private sealed class Request : SimpleWorkerRequest
        {
            private static readonly string Root = AppDomain.CurrentDomain.BaseDirectory;
            public Request() : base("/", Root, "", "", TextWriter.Null) { }
            public override string MapPath(string virtualPath) { return Path.Combine(Root, virtualPath.TrimStart('/')); }
        }

        /// <summary>
        /// The one request every test shares, set by StartUp and put back as HttpContext.Current by
        /// Repository&lt;T&gt;.
        /// </summary>
        private static HttpContext Http;

        [ClassInitialize]
        public static void StartUp(TestContext testContext)
        {
            // Starting System.Web swaps in the web configuration system, which finds no Web.config
            // here: the test's own configuration is put back.
            var configSystem = typeof(ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic | BindingFlags.Static);
            // The configuration system is read before the HttpContext is built, because building
            // it replaces it, and it is put back right after.
            var exeConfig = configSystem.GetValue(null);
            AppDomain.CurrentDomain.SetData(".appVPath", "/");
            var http = new HttpContext(new Request());
            configSystem.SetValue(null, exeConfig);
            SessionStateUtility.AddHttpSessionStateToContext(http, new HttpSessionStateContainer("test", new SessionStateItemCollection(),
                new HttpStaticObjectsCollection(), 20, true, HttpCookieMode.UseCookies, SessionStateMode.InProc, false));
            http.User = new ClaimsPrincipal(new ClaimsIdentity(new[] { new Claim("UserId", "ADMIN"), new Claim("OrgId", "MILEREL"), new Claim("OrgUnitId", "MILEREL") }, "ApplicationCookie"));
            HttpContext.Current = Http = http;
            // The API must initialize before StateConfiguration does; if it fails, no test in the
            // class runs.
            Assert.IsTrue(MilerelInitializer.Initialize(AppDomain.CurrentDomain.BaseDirectory, new ImmediateSeatInformationProvider()));
            StateConfiguration.Initialize();
        }

        /// <summary>
        /// Each test gets a fresh state instance here, while all of them share the same request and
        /// session.
        /// </summary>
        private static T Repository<T>() where T : Milerel.Web.Controllers.Core.BaseControllerRepository, new()
        {
            // The signed-in request: HttpContext.Current does not flow into the test methods.
            HttpContext.Current = Http;
            return new T { State = StateConfiguration.GetStateInstance() };
        }

        /// <summary>
        /// The seeded constituent 000000000078, sub-customer 0, that several tests read.
        /// </summary>
        private static readonly ModuleContext Smith = new ModuleContext { MasterCustomerId = "000000000078", SubCustomerId = 0 };

        [TestMethod]
        public void TheCustomProfileNamesTheConstituentOfTheContext()
        {
            // This is the repository from the Custom namespace, not the generated
            // DemoCRM360Repository used in the next test.
            var profile = Repository<Custom.DemoCRM360Repository>().GetConstituentProfileInfoViewModel("Profile", false, Smith);

            Assert.AreEqual("Robert J Smith", profile.ConstituentNameInfoView.LabelName);
            Assert.AreEqual("INDIV", profile.ConstituentNameInfoView.CustomerClass);
            // VmPath joins the screen path and the property name with a dot: "Profile" + "." +
            // "ConstituentNameInfoView".
            Assert.AreEqual("Profile.ConstituentNameInfoView", profile.ConstituentNameInfoView.VmPath);
        }

        [TestMethod]
        public void TheOverviewShowsTheConstituentsBalanceAndScore()
        {
            var overview = Repository<DemoCRM360Repository>().GetSummaryOverviewViewModel("SummaryOverviewView", false, Smith);

            // The seeded constituent has no balance and no score, so both come back as 0.
            Assert.AreEqual(0m, overview.CurrentBalance);
            Assert.AreEqual(0m, overview.LifeTimeScore);
        }

        [TestMethod]
        public void TheSummaryCarriesTheConstituentsNames()
        {
            var summary = Repository<DemoCRM360SummaryRepository>().Index("Main", false,
                new Milerel.Web.Models.TestGenerated.DemoCRM360Summary.Contexts.ModuleContext { MasterCustomerId = "000000000078", SubCustomerId = 0 });

            Assert.AreEqual("Robert", summary.CustomerViewModel.FirstName);
            Assert.AreEqual("Smith", summary.CustomerViewModel.LastName);
        }

        [TestMethod]
        public void TheValidationDetailCarriesTheNamesAndTheirApiAttributes()
        {
            var detail = Repository<DemoValidations01Repository>().GetDetailViewModel("Detail", false,
                new Milerel.Web.Models.TestGenerated.DemoValidations01.ModuleContext { MasterCustomerId = "000000000078", SubCustomerId = "0" });

            Assert.AreEqual("Robert Smith", detail.FirstName + " " + detail.LastName);
            // ApiAttributes is keyed first by property name, then by attribute name.
            Assert.IsTrue(detail.ApiAttributes["LastName"].ContainsKey("IsRequired"));
            Assert.IsTrue(detail.ApiAttributes["SubCustomerId"].ContainsKey("IsReadonly"));
        }

        [TestMethod]
        public void TheValidationDetailOfAConstituentNotFoundComesBackWithoutNames()
        {
            var detail = Repository<DemoValidations01Repository>().GetDetailViewModel("Detail", false,
                new Milerel.Web.Models.TestGenerated.DemoValidations01.ModuleContext { MasterCustomerId = "999999999999", SubCustomerId = "0" });

            // An unknown constituent still yields a model, but its names are left null.
            Assert.IsNull(detail.LastName);
        }

        [TestMethod]
        public void AnActivityOfTheDemoOrganisationIsEditedAndASaveWithoutIssuesEndsTheEdit()
        {
            // The activity is created under the demo organization's business context, not the
            // ADMIN/MILEREL one in the request's claims.
            var activities = (Milerel.API.Base.CustomerInfo.ContactTrackingActivities)Milerel.Global.GetCollection(new BusinessContext("admin", "demoorg", "demoorg"), NamespaceEnum.CustomerInfo, "ContactTrackingActivities");
            var activity = activities.AddContactTrackingRecord("000000000078", 0);
            activity.ActivityText = "Asked about the exhibition";
            activity.CallTopicCode = "EXHIBIT";
            // The activity is saved first so that it has an id for the edit screen to load.
            Assert.IsTrue(activities.Save());
            var repository = Repository<DemoValidations02Repository>();

            // The fixed guid "edit" keys the edit in the session, under SessionKey + "edit".
            var edit = repository.GetEditContactTrackingViewModel("Detail-Edit", true, new EditContactTrackingViewModel { ViewModelGuid = "edit", ContactTrackingID = activity.CustomerActivityId });
            Assert.AreEqual("Asked about the exhibition", edit.Details);
            Assert.AreEqual("EXHIBIT", edit.Topic);

            edit.Completed = true;
            var saved = repository.SaveContactTracking("Detail-Save", true, edit);
            Assert.AreEqual(0, saved.Issues.Count);
            // After a save with no issues, the session entry under SessionKey + "edit" is gone.
            Assert.IsNull(repository.State.Session.Get<EditContactTrackingViewModel>(repository.SessionKey + "edit"));
        }

        [TestMethod]
        public void TheDetailsOfASavedActivityReachTheDatabase()
        {
            var activities = (Milerel.API.Base.CustomerInfo.ContactTrackingActivities)Milerel.Global.GetCollection(new BusinessContext("admin", "demoorg", "demoorg"), NamespaceEnum.CustomerInfo, "ContactTrackingActivities");
            var activity = activities.AddContactTrackingRecord("000000000078", 0);
            activity.ActivityText = "Asked about the exhibition";
            Assert.IsTrue(activities.Save());
            var repository = Repository<DemoValidations02Repository>();
            var edit = repository.GetEditContactTrackingViewModel("Detail-Edit", true, new EditContactTrackingViewModel { ViewModelGuid = "details", ContactTrackingID = activity.CustomerActivityId });

            edit.Details = "Asked about the dinner";
            Assert.AreEqual(0, repository.SaveContactTracking("Detail-Save", true, edit).Issues.Count);

            // A second read, with the flag false and no view-model guid, must show the saved text.
            var reread = repository.GetEditContactTrackingViewModel("Detail-Edit", false, new EditContactTrackingViewModel { ContactTrackingID = activity.CustomerActivityId });
            Assert.AreEqual("Asked about the dinner", reread.Details);
        }

        [TestMethod]
        public void ASaveWithoutAnEditInTheSessionComesBackWithAnErrorIssue()
        {
            // No edit was stored under the guid "none", so the save has nothing to work from.
            var saved = Repository<DemoValidations02Repository>().SaveContactTracking("Detail-Save", true, new EditContactTrackingViewModel { ViewModelGuid = "none" });

            // The path "Detail-Save" comes back as "Detail.Save", with the hyphen turned into a
            // dot.
            Assert.AreEqual("Detail.Save", saved.VmPath);
            Assert.AreEqual("ERROR saving information", saved.ErrorIssues.Single().Message);
        }

        [TestMethod]
        public void TheCustomerInfoIsKeptForItsPathUntilARefresh()
        {
            var repository = Repository<DemoApi01Repository>();
            var first = repository.GetCusInfo("Info", true, false, new ContextViewModel());

            // With the refresh argument false, the same path returns the same object; with it
            // true, a new one is built.
            Assert.AreSame(first, repository.GetCusInfo("Info", true, false, new ContextViewModel()));
            Assert.AreNotSame(first, repository.GetCusInfo("Info", true, true, new ContextViewModel()));
        }
    }
}
