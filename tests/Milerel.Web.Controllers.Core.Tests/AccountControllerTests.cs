/*
 * Drives AccountController's login and logout without a web server. StartUp initializes the API
 * once. Controller builds a fresh HttpContext for the given path and stores an OWIN context in its
 * items under "owin.Context", so code that asks the HttpContext for its OWIN context gets this
 * one. It then sets the controller's sign-in manager through reflection. The tests read the grant
 * or revoke that the authentication manager recorded on that context.
 */
using System.IO;
using System.Security.Claims;
using System.Web;
using System.Web.Mvc;
using System.Web.Routing;
using Microsoft.Owin;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.API.Base;
using Milerel.Owin.Security;
using Milerel.Web.Models.Core;
using TIMSS.Client.Implementation.Security.Authentication;

namespace Milerel.Web.Controllers.Core.Tests
{
    /// <summary>
    /// The sign-in pages' flow of AccountController without a web server: a request context of
    /// its own, with the OWIN context the sign-in module would give it, against the staff user of
    /// db/seed.sql on the database that db/pg.sh starts.
    /// </summary>
    [TestClass]
    public class AccountControllerTests
    {
        /// <summary>
        /// Replaced on every Controller call, so it holds the context of the most recently built
        /// controller; the tests read it only after acting.
        /// </summary>
        private OwinContext owin;

        [ClassInitialize]
        public static void StartUp(TestContext testContext)
        {
            // A false return fails the class set-up before any test runs.
            Assert.IsTrue(MilerelInitializer.Initialize(System.AppDomain.CurrentDomain.BaseDirectory, new ImmediateSeatInformationProvider()));
        }

        private AccountController Controller(string path)
        {
            var http = new HttpContext(new HttpRequest("", "http://localhost" + path, ""), new HttpResponse(TextWriter.Null));
            // An identity with no authentication type, so the request starts out signed out.
            http.User = new ClaimsPrincipal(new ClaimsIdentity());
            HttpContext.Current = http;
            var wrapper = new HttpContextWrapper(http);
            owin = new OwinContext(wrapper);
            http.Items["owin.Context"] = owin;
            var controller = new AccountController();
            controller.ControllerContext = new ControllerContext(new RequestContext(wrapper, new RouteData()), controller);
            // Set by reflection with a user manager and this OWIN context's authentication
            // manager, so a sign-in grant lands on owin, where the assertions read it.
            typeof(AccountController).GetProperty("MilerelSignInManager").SetValue(controller, new MilerelSignInManager(MilerelUserManager.Create(), owin.Authentication));
            return controller;
        }

        [TestMethod]
        public void SigningInWithTheRightPasswordIssuesTheCookieAndGoesOnToTheBranches()
        {
            var result = (RedirectToRouteResult)Controller("/Account/Login").Login(new LoginViewModel { UserName = "ADMIN", Password = "milerel" }, "/").Result;

            Assert.AreEqual("BranchChooser", result.RouteValues["action"]);
            Assert.AreEqual("/", result.RouteValues["returnUrl"]);
            // The grant's principal is expected to carry the organisation claim for the signed-in
            // user.
            Assert.AreEqual("MILEREL", owin.Authentication.AuthenticationResponseGrant.Principal.FindFirst("OrgId").Value);
        }

        [TestMethod]
        public void AWrongPasswordShowsTheSignInPageAgainWithTheReason()
        {
            var result = (ViewResult)Controller("/Account/Login").Login(new LoginViewModel { UserName = "ADMIN", Password = "wrong" }, "/").Result;

            var model = (LoginViewModel)result.Model;
            // A failed sign-in returns the view with the key "default" and a non-empty message,
            // and records no grant.
            Assert.AreEqual("default", model.ValidationMessageKey);
            Assert.IsFalse(string.IsNullOrEmpty(model.ValidationMessage));
            Assert.IsNull(owin.Authentication.AuthenticationResponseGrant);
        }

        [TestMethod]
        public void AfterAPasswordChangeTheNewPasswordSignsInAndTheOldOneIsRefused()
        {
            var repository = new MilerelRepository();
            // The password is changed here and restored in finally, so a failing assertion still
            // leaves the seeded password for the other tests.
            Assert.IsTrue(repository.ChangePassword("ADMIN", "milerel", "Changed#1", "Changed#1"));
            try
            {
                Assert.IsInstanceOfType(Controller("/Account/Login").Login(new LoginViewModel { UserName = "ADMIN", Password = "Changed#1" }, "/").Result, typeof(RedirectToRouteResult));
                Assert.IsInstanceOfType(Controller("/Account/Login").Login(new LoginViewModel { UserName = "ADMIN", Password = "milerel" }, "/").Result, typeof(ViewResult));
            }
            finally
            {
                repository.ChangePassword("ADMIN", "Changed#1", "milerel", "milerel");
            }
        }

        [TestMethod]
        public void SigningOutRevokesTheApplicationCookie()
        {
            var result = (RedirectToRouteResult)Controller("/Account/Logout").Logout();

            Assert.AreEqual("Login", result.RouteValues["action"]);
            // Logout is expected to revoke exactly one authentication type, the application
            // cookie.
            CollectionAssert.AreEqual(new[] { "ApplicationCookie" }, owin.Authentication.AuthenticationResponseRevoke.AuthenticationTypes);
        }
    }
}
