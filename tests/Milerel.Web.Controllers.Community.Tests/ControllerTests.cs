/*
 * Runs the Community layer's controllers through the site's controller factory inside one shared,
 * signed-in request. StartUp builds that request once: it keeps the test configuration across
 * System.Web start-up, attaches an in-process session and an ADMIN claims principal, then
 * initializes the infrastructure and state. Controller<T> sets HttpContext.Current back to that
 * request before each factory call, so every controller sees the same session and user. The tests
 * call actions directly and inspect the returned view names and models.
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
using Milerel.Web.Models.Community.CRM360;
using Milerel.Web.Models.Community.FacilityAccess;
using Milerel.Web.Models.Community.Order;
using ModuleContext = Milerel.Web.Models.Generated.CRM360.Contexts.ModuleContext;
using FacilityContext = Milerel.Web.Models.Community.FacilityAccess.Contexts.ModuleContext;

namespace Milerel.Web.Controllers.Community.Tests
{
    /// <summary>
    /// Milerel.Web.Controllers.Community's controllers as the site's controller factory hands them out, with the site's
    /// controller and repository layers (Data/Environment.xml, the Community layer first), a
    /// signed-in ADMIN request with a session, the site's validation issues and the API on the
    /// database that db/pg.sh starts.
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
            // Read before the HttpContext is built, because building it is what swaps the
            // configuration system.
            var exeConfig = configSystem.GetValue(null);
            AppDomain.CurrentDomain.SetData(".appVPath", "/");
            Http = new HttpContext(new Request());
            configSystem.SetValue(null, exeConfig);
            // Attaches an in-process, cookie-based session with a 20-minute timeout, so
            // HttpContext.Session is not null for the controllers.
            SessionStateUtility.AddHttpSessionStateToContext(Http, new HttpSessionStateContainer("test", new SessionStateItemCollection(),
                new HttpStaticObjectsCollection(), 20, true, HttpCookieMode.UseCookies, SessionStateMode.InProc, false));
            // Giving the identity an authentication type makes it count as authenticated, and it
            // carries user, organisation and unit claims.
            Http.User = new ClaimsPrincipal(new ClaimsIdentity(new[] { new Claim("UserId", "ADMIN"), new Claim("OrgId", "MILEREL"), new Claim("OrgUnitId", "MILEREL") }, "ApplicationCookie"));
            HttpContext.Current = Http;
            InfrastructureInitializer.Initialize();
            StateConfigInitializer.Initialize();
        }

        /// <summary>The controller the site's factory makes for the name.</summary>
        private static T Controller<T>(string name) where T : Controller
        {
            // The signed-in request: HttpContext.Current does not flow into the test methods.
            HttpContext.Current = Http;
            // With an empty RouteData, the factory picks the controller by name alone. The cast
            // throws InvalidCastException if that name maps to some other type.
            return (T)new MilerelControllerFactory().CreateController(new RequestContext(new HttpContextWrapper(Http), new RouteData()), name);
        }

        [TestMethod]
        public void TheConstituentsScreensComeFromTheCommunityLayer()
        {
            // The seeded constituent's id with sub id 0. The view name passed in,
            // "SummaryFamilyView", differs from the one the result is expected to carry.
            var result = (PartialViewResult)Controller<CRM360Controller>("CRM360").SummaryFamily("SummaryFamilyView", new ModuleContext { MasterCustomerId = "000000000078", SubCustomerId = 0 });

            Assert.AreEqual("SummaryFamily", result.ViewName);
            Assert.AreEqual("Mary Jones", ((SummaryFamilyViewModel)result.Model).Items.Single().RelatedCustomer);
        }

        [TestMethod]
        public void TheFacilityDeskOpensWithItsSearchBoxAndPersonas()
        {
            // The returned ViewResult's model is a MainViewModel, and its selected module, search
            // box and persona container are checked by their VmPath names.
            var model = (MainViewModel)((ViewResult)Controller<FacilityAccessController>("FacilityAccess").Index(new FacilityContext())).Model;

            Assert.AreEqual("FacilityAccess", model.CurrentSelectedModule);
            Assert.AreEqual("SearchBoxView", model.SearchBoxView.VmPath);
            // PersonaModelContainer is cast to BaseViewModel to reach its VmPath.
            Assert.AreEqual("PersonaModuleView", ((Milerel.Web.Common.Models.BaseViewModel)model.PersonaModelContainer).VmPath);
        }

        [TestMethod]
        public void TheDeskChecksTheMemberInUnderTheSummaryView()
        {
            // The first argument is null, and the access status comes back on the same model type,
            // placed under the summary view path.
            var result = (PartialViewResult)Controller<FacilityAccessController>("FacilityAccess").FacilityAccessSummary(null, new FacilityAccessSummaryModel { MasterCustomerId = "000000000078", SubCustomerId = 0 });

            var summary = (FacilityAccessSummaryModel)result.Model;
            Assert.AreEqual("FacilityAccessSummaryView", summary.VmPath);
            Assert.AreEqual("GRANTED", summary.AccessStatus);
        }

        [TestMethod]
        public void OrderPrepFlagsAProductCodeNoProductHas()
        {
            var controller = Controller<OrderController>("Order");
            // The first call sets up the order prep under a fresh guid with a bill-to customer.
            // The save below sends the same guid, so both calls address the same view model, and
            // adds a product code that matches no product.
            var prep = (OrderPrepVM)((PartialViewResult)controller.OrderPrep(null, new OrderPrepVM { ViewModelGuid = Guid.NewGuid().ToString(), BillToMCID = "000000000078" })).Model;

            var result = (PartialViewResult)controller.SaveOrderPrepAndAddProduct(null, new OrderPrepVM { ViewModelGuid = prep.ViewModelGuid, ProductCode = "NOSUCH" });

            // An unknown code keeps the user on the OrderPrep view, sets IsNoProductsFound and
            // adds no lines.
            Assert.AreEqual("OrderPrep", result.ViewName);
            Assert.IsTrue(((OrderPrepVM)result.Model).IsNoProductsFound);
            Assert.AreEqual(0, ((OrderPrepVM)result.Model).AllOrderPrepLines.Count);
        }

        [TestMethod]
        public void TheQuickViewShowsTheSharingMembersContacts()
        {
            var result = (PartialViewResult)Controller<OrderController>("Order").QuickViewCustomerSharedMembership(null,
                new CustomerSharedMemberQuickViewVM { MasterCustomerId = "000000000079", SubCustomerId = 0, OrderNumber = "1000000000" });

            Assert.AreEqual("QuickViewCustomerSharedMembership", result.ViewName);
            Assert.AreEqual("Mary Jones", ((CustomerSharedMemberQuickViewVM)result.Model).CustomerLabelName);
        }

        [TestMethod]
        public void TheMemberAssociatesOpenForTheOrderTheMakeMemberStepsAlreadyHold()
        {
            var controller = Controller<OrderController>("Order");
            var guid = Guid.NewGuid().ToString();
            // The session key is the repository's SessionKey, a dot and the guid. The save below
            // passes the same guid as SharedViewModelGuid, so it finds this make-member model and
            // its order number.
            controller.State.Session.Set(controller.Repository.SessionKey + "." + guid, new MakeMeMemberVM { OrderNumber = "1000000000" });

            var result = (PartialViewResult)controller.SaveFinalOrderAndAddLinkedMemberAssociates("OrderEntryView",
                new Milerel.Web.Models.Generated.Order.OrderEntryModel { SharedViewModelGuid = guid, ShipToMCID = "000000000078" });

            // The linked member associates list is expected to carry the order number taken from
            // the session item, not from the posted form.
            Assert.AreEqual("LinkedMemberAssociatesList", result.ViewName);
            Assert.AreEqual("1000000000", ((LinkedNonLinkedMemberAssociatesViewModel)result.Model).OrderNumber);
        }
    }
}
