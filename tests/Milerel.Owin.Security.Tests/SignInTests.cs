/*
 * Integration tests for user lookup, password sign-in and password reset against the seeded staff
 * user on a live database. StartUp initializes the program once, and the whole class fails if that
 * returns false. The sign-in test gives MilerelSignInManager a recording authentication manager,
 * so the identity it signs in can be inspected. The reset test inserts a repeat limit and a
 * history row, clears the cached application parameters, and undoes all three steps in finally.
 */
using System.Linq;
using System.Security.Claims;
using System.Threading.Tasks;
using Microsoft.AspNet.Identity.Owin;
using Microsoft.Owin.Security;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.API.Base;
using Milerel.UserManagement;
using TIMSS.Client.Implementation.Security.Authentication;

namespace Milerel.Owin.Security.Tests
{
    /// <summary>
    /// Milerel.Owin.Security's sign-in against the staff user of db/seed.sql (ADMIN / milerel, organisation
    /// MILEREL unit MILEREL), on the database that db/pg.sh starts.
    /// </summary>
    [TestClass]
    public class SignInTests
    {
        /// <summary>Records what the sign-in manager signs in.</summary>
        private class RecordingAuthenticationManager : IAuthenticationManager
        {
            /// <summary>
            /// Only SignIn keeps anything; the other members do nothing or answer null.
            /// </summary>
            public ClaimsPrincipal User { get; set; }
            public AuthenticationResponseChallenge AuthenticationResponseChallenge { get; set; }
            public AuthenticationResponseGrant AuthenticationResponseGrant { get; set; }
            public AuthenticationResponseRevoke AuthenticationResponseRevoke { get; set; }
            public Task<AuthenticateResult> AuthenticateAsync(string authenticationType) { return Task.FromResult<AuthenticateResult>(null); }
            public void Challenge(AuthenticationProperties properties, params string[] authenticationTypes) { }
            /// <summary>
            /// Wraps the identities in one principal and stores it as the grant, which the sign-in
            /// test reads back.
            /// </summary>
            public void SignIn(AuthenticationProperties properties, params ClaimsIdentity[] identities) { AuthenticationResponseGrant = new AuthenticationResponseGrant(new ClaimsPrincipal(identities), properties); }
            public void SignOut(params string[] authenticationTypes) { }
        }

        [ClassInitialize]
        public static void StartUp(TestContext testContext)
        {
            // If Initialize returns false, class setup fails and none of the tests run.
            Assert.IsTrue(MilerelInitializer.Initialize(System.AppDomain.CurrentDomain.BaseDirectory, new ImmediateSeatInformationProvider()));
        }

        [TestMethod]
        public void UserManagerFindsTheStaffUserByItsPassword()
        {
            // .Result blocks until the async lookup completes.
            MilerelUser user = MilerelUserManager.Create().FindAsync("ADMIN", "milerel").Result;

            Assert.AreEqual("ADMIN", user.Id);
            Assert.AreEqual("MILEREL", user.DefaultOrgId);
            Assert.AreEqual("STAFF", user.DefaultPersona);
        }

        [TestMethod]
        public void AWrongPasswordIsRefused()
        {
            // GetAwaiter().GetResult() raises the UserAuthenticationException itself; .Result
            // would wrap it in an AggregateException, which ThrowsException would not match.
            var ex = Assert.ThrowsException<UserAuthenticationException>(() => MilerelUserManager.Create().FindAsync("ADMIN", "wrong").GetAwaiter().GetResult());
            Assert.AreEqual(UserAuthenticationExceptionType.InvalidPassword, ex.AuthenticationExceptionType);
        }

        [TestMethod]
        public void PasswordSignInIssuesTheApplicationCookieWithTheUsersClaims()
        {
            var authentication = new RecordingAuthenticationManager();
            var signIn = new MilerelSignInManager(MilerelUserManager.Create(), authentication);

            // The two false arguments are isPersistent and shouldLockout, so the cookie is not
            // persistent and a failure does not count toward lockout.
            Assert.AreEqual(SignInStatus.Success, signIn.PasswordSignInAsync("ADMIN", "milerel", false, false).Result);

            // Single() requires the grant to carry exactly one identity.
            ClaimsIdentity identity = authentication.AuthenticationResponseGrant.Principal.Identities.Single();
            Assert.AreEqual("ApplicationCookie", identity.AuthenticationType);
            Assert.AreEqual("ADMIN", identity.FindFirst("UserId").Value);
            Assert.AreEqual("MILEREL", identity.FindFirst("OrgUnitId").Value);
        }

        [TestMethod]
        public void AResetToARecentPasswordIsRefusedAndKeepsTheCurrentPassword()
        {
            var context = new Milerel.API.Core.BusinessContext("ADMIN", "MILEREL", "MILEREL");
            // Sets the limit to 3 recent passwords; the next statement copies the current password
            // into the history, so resetting to it repeats a recent password.
            Global.Execute(context, new DataAccess.SimpleRequest("Limit", "INSERT INTO APP_PARAMETER (SUBSYSTEM, PARAMETER_NAME, PARAMETER_VALUE, DESCRIPTION, ADDOPER, ADDDATE) VALUES ('APP', 'PASSWORD_REPEAT_LIMIT', '3', 'Test', 'TEST', localtimestamp)"));
            Global.Execute(context, new DataAccess.SimpleRequest("History", "INSERT INTO PSM_USER_PASSWORD_HISTORY (USER_ID, PASSWORD, ADDOPER, ADDDATE, CONCURRENCY_ID) SELECT USER_ID, PASSWORD, 'TEST', localtimestamp, 0 FROM PSM_USER_PASSWORD WHERE USER_ID = 'ADMIN'"));
            // Clears the cached application parameters so the reset reads the limit just inserted.
            API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.ClearCachedData(context);
            try
            {
                var ex = Assert.ThrowsException<UserAuthenticationException>(() => AuthenticationService.ResetPassword("ADMIN", "milerel"));
                Assert.AreEqual(UserAuthenticationExceptionType.ChangePasswordHistoryRepeatMismatch, ex.AuthenticationExceptionType);
                // Confirms that ADMIN's password row is still present after the refused reset.
                Assert.AreEqual("ADMIN", Global.GetColumnValue(context, "PSM_USER_PASSWORD", "USER_ID", "USER_ID = 'ADMIN'"));
            }
            finally
            {
                // Removes the limit and the history rows marked 'TEST' and clears the cache again,
                // so other tests run without the limit.
                Global.Execute(context, new DataAccess.SimpleRequest("Limit", "DELETE FROM APP_PARAMETER WHERE SUBSYSTEM = 'APP' AND PARAMETER_NAME = 'PASSWORD_REPEAT_LIMIT'"));
                Global.Execute(context, new DataAccess.SimpleRequest("History", "DELETE FROM PSM_USER_PASSWORD_HISTORY WHERE ADDOPER = 'TEST'"));
                API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.ClearCachedData(context);
            }
        }
    }
}
