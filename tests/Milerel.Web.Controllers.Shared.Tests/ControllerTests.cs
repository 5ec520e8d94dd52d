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
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Shared.Search;
using Milerel.Web.Models.Shared.Search.CRM360;
using Milerel.Web.Models.Shared.WebLogin;

namespace Milerel.Web.Controllers.Shared.Tests
{
    /// <summary>
    /// Milerel.Web.Controllers.Shared's controllers as the site's controller factory hands them out, with the site's
    /// controller and repository layers (Data/Environment.xml), a signed-in ADMIN request with a
    /// session, and the API on the database that db/pg.sh starts.
    /// </summary>
    [TestClass]
    public class ControllerTests
    {
        private static HttpContext Http;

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
            AppDomain.CurrentDomain.SetData(".appVPath", "/");
            Http = new HttpContext(new Request());
            configSystem.SetValue(null, exeConfig);
            SessionStateUtility.AddHttpSessionStateToContext(Http, new HttpSessionStateContainer("test", new SessionStateItemCollection(),
                new HttpStaticObjectsCollection(), 20, true, HttpCookieMode.UseCookies, SessionStateMode.InProc, false));
            Http.User = new ClaimsPrincipal(new ClaimsIdentity(new[] { new Claim("UserId", "ADMIN"), new Claim("OrgId", "MILEREL"), new Claim("OrgUnitId", "MILEREL") }, "ApplicationCookie"));
            HttpContext.Current = Http;
            InfrastructureInitializer.Initialize();
            StateConfigInitializer.Initialize();
        }

        /// <summary>
        /// The controller the factory makes for the name; a controller the layer map lacks (MVC
        /// finds it by its type) is made from the type, with its state and repository as well.
        /// </summary>
        private static T Controller<T>(string name) where T : Controller
        {
            // The signed-in request: HttpContext.Current does not flow into the test methods.
            HttpContext.Current = Http;
            var factory = new MilerelControllerFactory();
            var requestContext = new RequestContext(new HttpContextWrapper(Http), new RouteData());
            return name != null ? (T)factory.CreateController(requestContext, name)
                : (T)factory.GetType().GetMethod("GetControllerInstance", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(factory, new object[] { requestContext, typeof(T) });
        }

        [TestMethod]
        public void TheConstituentSearchShowsTheSeededConstituentInItsResults()
        {
            var result = (PartialViewResult)Controller<CRM360SearchController>("CRM360Search").DoAdvanceSearch(new CRM360SearchVM { SearchString = "Smith" });

            Assert.AreEqual("Search/CRM360/SearchResults", result.ViewName);
            var smith = ((SearchResults<CRM360SearchResultVM>)result.Model).Results.Single();
            Assert.AreEqual("000000000078", smith.Mcid);
        }

        [TestMethod]
        public void AChooserRequestWithoutAChooserNameIsNotFound()
        {
            var result = (HttpNotFoundResult)Controller<ChooserController>("Chooser").GenericLookUpControl("CRM360-Chooser", new GenericLookUpViewModel());

            Assert.AreEqual("No Chooser mentioned", result.StatusDescription);
        }

        [TestMethod]
        public void AnUnreadableDisableFlagComesBackAsAnIssueOnTheWebLoginPanel()
        {
            var result = (PartialViewResult)Controller<Base.WebLoginController>(null).EnableDisableSSOAccount("CRM360-WebLogin",
                new WebLoginViewModel { MasterCustomerId = "000000000078", WebUserName = "rsmith", DisableAccount = "maybe" });

            Assert.AreEqual("CRM360/WebLoginCredentials", result.ViewName);
            var model = (WebLoginViewModel)result.Model;
            Assert.AreEqual(1, model.ErrorIssues.Count());
            Assert.AreEqual("CRM360.WebLogin", model.VmPath);
        }
    }
}
