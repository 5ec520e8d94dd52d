/*
 * Runs the demo controllers of the TestGenerated and TestCustom layers by calling their actions
 * directly. StartUp builds one fake signed-in HttpContext with an in-process session and
 * initialises the infrastructure and state configuration once for the class. Each test then asks
 * Controller<T> for a controller by its route name from MilerelControllerFactory. Every controller
 * is bound to the same static Http, so session data one controller saves can be read by the next
 * one the factory makes, and the parent and child test relies on this.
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
using Milerel.Web.Models.TestGenerated.DemoValidations02;

namespace Milerel.Web.Controllers.TestGenerated.Tests
{
    /// <summary>
    /// Milerel.Web.Controllers.TestGenerated and Milerel.Web.Controllers.TestCustom's demo controllers as the site's controller factory hands them out, with the
    /// site's demo controller and repository layers (Data/Environment.xml), a signed-in ADMIN request
    /// with a session, and the API on the database that db/pg.sh starts.
    /// </summary>
    [TestClass]
    public class ControllerTests
    {
        /// <summary>
        /// Shared by every test. The session and the user set up in StartUp stay on it for the
        /// whole class run.
        /// </summary>
        private static HttpContext Http;

        /// <summary>
        /// Hosts the fake request with the build output directory as the physical root, writing the
        /// response to TextWriter.Null. MapPath strips the leading slashes and joins the rest onto
        /// that root, so /Data/Environment.xml becomes &lt;BaseDirectory&gt;/Data/Environment.xml.
        /// </summary>
        private sealed class Request : SimpleWorkerRequest
        {
            private static readonly string Root = AppDomain.CurrentDomain.BaseDirectory;
            public Request() : base("/", Root, "", "", TextWriter.Null) { }
            public override string MapPath(string virtualPath) { return Path.Combine(Root, virtualPath.TrimStart('/')); }
        }

        [ClassInitialize]
        public static void StartUp(TestContext testContext)
        {
            // Starting System.Web swaps in the web configuration system, which finds no Web.config
            // here: the test's own configuration is put back.
            var configSystem = typeof(ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic | BindingFlags.Static);
            var exeConfig = configSystem.GetValue(null);
            // System.Web reads the application's virtual path from this AppDomain data slot.
            // Setting it to / makes the site root the application when running outside a web
            // server.
            AppDomain.CurrentDomain.SetData(".appVPath", "/");
            Http = new HttpContext(new Request());
            configSystem.SetValue(null, exeConfig);
            // Attaches a new, writable, cookie-mode, in-process session with a 20-minute timeout,
            // so controllers can read and write their state's session during the tests.
            SessionStateUtility.AddHttpSessionStateToContext(Http, new HttpSessionStateContainer("test", new SessionStateItemCollection(),
                new HttpStaticObjectsCollection(), 20, true, HttpCookieMode.UseCookies, SessionStateMode.InProc, false));
            // The claims carry the user and organisation ids. Giving the identity an
            // authentication type is what makes ClaimsIdentity.IsAuthenticated true; an identity
            // without one counts as anonymous.
            Http.User = new ClaimsPrincipal(new ClaimsIdentity(new[] { new Claim("UserId", "ADMIN"), new Claim("OrgId", "MILEREL"), new Claim("OrgUnitId", "MILEREL") }, "ApplicationCookie"));
            // Set before the initialisers are called, so they run with the signed-in request as
            // the current one.
            HttpContext.Current = Http;
            InfrastructureInitializer.Initialize();
            StateConfigInitializer.Initialize();
        }

        /// <summary>
        /// The controller the factory makes for the name, with its state and repository.
        /// </summary>
        private static T Controller<T>(string name) where T : Controller
        {
            // The signed-in request: HttpContext.Current does not flow into the test methods.
            HttpContext.Current = Http;
            // An empty RouteData is enough because the tests call the actions directly and need no
            // route values.
            var requestContext = new RequestContext(new HttpContextWrapper(Http), new RouteData());
            // The cast throws if the factory's controller for the name is not a T. A TestCustom
            // subclass of the Base type still passes, as the first test shows.
            return (T)new MilerelControllerFactory().CreateController(requestContext, name);
        }

        [TestMethod]
        public void TheCustomLayerServesTheConstituentDetail()
        {
            var controller = Controller<Base.DemoCRM360Controller>("DemoCRM360");
            var result = (ViewResult)controller.DetailWithContext("000000000078", 0);

            // For the same route name, the factory hands out the custom layer's subclass rather
            // than the base controller.
            Assert.IsInstanceOfType(controller, typeof(TestCustom.DemoCRM360Controller));
            Assert.AreEqual("Index", result.ViewName);
            Assert.AreEqual("Robert J Smith", ((Milerel.Web.Models.TestGenerated.DemoCRM360.MainViewModel)result.Model).DetailView.ConstituentName);
        }

        [TestMethod]
        public void ASaveWithoutAnEditShowsTheEditFormAgainWithItsIssue()
        {
            // The guid "none" refers to no edit held in the session, and the test expects the form
            // to come back with exactly one error issue.
            var result = (PartialViewResult)Controller<Base.DemoValidations02Controller>("DemoValidations02").SaveContactTracking("Detail-Edit", new EditContactTrackingViewModel { ViewModelGuid = "none" });

            Assert.AreEqual("EditContactTracking", result.ViewName);
            var model = (EditContactTrackingViewModel)result.Model;
            // VmPath is the view prefix with dashes turned into dots, followed by the view model
            // name: "Detail-Edit" gives "Detail.Edit.EditContactTracking".
            Assert.AreEqual("Detail.Edit.EditContactTracking", model.VmPath);
            Assert.AreEqual(1, model.ErrorIssues.Count());
        }

        [TestMethod]
        public void TheCascadeListsOnlyTheProductsOfTheChosenCategory()
        {
            // Category 2 is expected to yield exactly products 3 and 4. Serializing the rows
            // compares their property names and order as well as their values.
            var products = Controller<Base.DemoComboBoxCascadeController>("DemoComboBoxCascade").GetCascadeProducts(2).Data;

            Assert.AreEqual("[{\"ProductID\":3,\"ProductName\":\"Product 3 (2)\"},{\"ProductID\":4,\"ProductName\":\"Product 4 (2)\"}]",
                new System.Web.Script.Serialization.JavaScriptSerializer().Serialize(products));
        }

        [TestMethod]
        public void TheChildPartialShowsTheMessageThatTheParentPageKept()
        {
            var parent = Controller<Base.DemoParentViewWithChildView03Controller>("DemoParentViewWithChildView03");
            // Index fills the parent's view model. Saving the session stores it on the shared
            // Http, so a second controller instance can read it.
            parent.Index();
            parent.State.Session.Save();

            // This is a fresh controller from the factory, so the parent's message can only reach
            // it through the session.
            var child = (PartialViewResult)Controller<Base.DemoParentViewWithChildView03Controller>("DemoParentViewWithChildView03").GetSomePartial();

            Assert.AreEqual("something from parent vm", ((Milerel.Web.Models.TestGenerated.DemoParentViewWithChildView03.SomePartialInfoVm)child.Model).MessageFromParent);
        }
    }
}
