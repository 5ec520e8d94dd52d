/*
 * Runs the account flows: password and Windows sign-in, password change, logout, switching
 * organization and picking a branch. A password login from Login POST or ChangePassword POST goes
 * through PerformLogin. PerformLogin clears the cached user, signs in, and then sends the user to
 * ChangePassword (when a reminder is due or sign-in threw an expiry exception) or to
 * BranchChooser. BranchChooser either renders a chooser, whose selection goes to SetBranch, or
 * redirects straight to the return URL. The org, branch and batch choices live as claims on the
 * signed-in identity, so ChangeOrganization and SetBranch rewrite those claims. Windows sign-in
 * hands its failure messages to the Login GET through TempData.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Security.Claims;
using System.Threading.Tasks;
using System.Web;
using System.Web.Mvc;
using System.Web.Security;
using Microsoft.AspNet.Identity;
using Microsoft.AspNet.Identity.Owin;
using Microsoft.Owin.Security;
using Milerel.Web.Common.Infrastructure.ConfigSection;
using Milerel.Web.Models.Core;
using Milerel.Owin.Security;
using Milerel.CacheStore.Proxy;
using Milerel.UserManagement;
using Milerel.API.Community.OrderInfo;
using Milerel.Web.Common;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Controllers.Core
{
    [RoutePrefix("Account")]
    public class AccountController : BaseController
    {
        /// <summary>
        /// Backing field, assigned only through the private setter; while it is null the getter
        /// resolves the manager from the current request's OWIN context.
        /// </summary>
        private MilerelSignInManager _milerelsignInManager;
        public MilerelSignInManager MilerelSignInManager
        {
            get
            {
                return _milerelsignInManager ?? HttpContext.GetOwinContext().Get<MilerelSignInManager>();
            }
                
            private set 
            {
                _milerelsignInManager = value; 
            }
        }

        //
        // GET: /Account/Login
        [HttpGet]
        [Route("Login")]
        public ActionResult Login(string returnUrl)
        {
            ViewBag.ReturnUrl = returnUrl;

            var viewModel = new LoginViewModel();
            // These TempData entries are written by ExternalLoginCallback when a Windows login is
            // refused; `as string` gives null when they are absent, so a plain GET shows no
            // message.
            viewModel.ValidationMessageKey = TempData["ValidationMessageKey"] as string;
            viewModel.ValidationMessage = TempData["ValidationSummary"] as string;
            viewModel.Database = GetDBName();

            return View(viewModel);
        }

        /// <summary>
        /// One action serves both verbs. A GET renders the form, including the redirects from
        /// PerformLogin, whose ChangePasswordViewModel fields arrive as query values. A POST
        /// performs the change.
        /// </summary>
        [AcceptVerbs(HttpVerbs.Get | HttpVerbs.Post)]
        [Route("ChangePassword")]
        public async Task<ActionResult> ChangePassword(ChangePasswordViewModel model, string returnUrl, string submit)
        {
            // The verb is read from the static HttpContext because the attributes let both GET and
            // POST reach this method.
            if (System.Web.HttpContext.Current.Request.HttpMethod == "POST")
            {
                try
                {
                    var milerelRepo = new MilerelRepository();
                    // A UserAuthenticationException raised by the repository is caught below and
                    // shown on the same form; any other exception propagates.
                    milerelRepo.ChangePassword(model.UserName, model.OldPassword, model.NewPassword, model.ConfirmPassword);
                    var vmLoginViewModel = new LoginViewModel();
                    vmLoginViewModel.UserName = model.UserName;
                    vmLoginViewModel.Password = model.NewPassword;
                    vmLoginViewModel.RememberMe = false;
                    // After a successful change the user is signed in with the new password
                    // through the same PerformLogin path. That path runs the reminder check and
                    // the branch chooser again and issues a non-persistent cookie.
                    return await PerformLogin(vmLoginViewModel, returnUrl);
                }
                catch(UserAuthenticationException ex)
                {
                    model.UserName = model.UserName;
                    // The key is the enum name lowercased, e.g. PasswordExpired becomes
                    // "passwordexpired", which matches the keys PerformLogin passes to
                    // RedirectToChangePassword.
                    model.ValidationKey = ex.AuthenticationExceptionType.ToString().ToLower();
                    model.ValidationMessage = ex.Message;
                    return View(model);
                }
            }
            else
            {
                return View(model);
            }
            
        }

        [Route("Logout")]
        public ActionResult Logout()
        {
            var ctx = Request.GetOwinContext();
            var authenticationManager = ctx.Authentication;
            // Only the cookie issued under the "ApplicationCookie" authentication type is signed
            // out; any other authentication types are left untouched.
            authenticationManager.SignOut("ApplicationCookie");
            MilerelRepository.CloseBatch();

            return RedirectToAction("Login", "Account");
        }

        [Route("ViewOrgs")]
        public ActionResult ViewOrgs()
        {
            var viewModel = new ViewOrganizationsModel();
            
            // Each AuthorizedOrganizations entry is an "OrgId|OrgUnitId" string.
            var user = UserDictionary.GetUser(Milerel.Web.Common.Utils.LoggedInUserId);

            foreach (string org in user.AuthorizedOrganizations)
            {
                // For example, "ORG1|UNIT2" splits into two tokens and is listed. An entry with no
                // '|' or with more than one is skipped.
                var token = org.Split('|');

                if (token.Length == 2)
                    viewModel.Organizations.Add(new Organization { OrgId = token[0], OrgUnitId = token[1] });
            }

            return View(viewModel);
        }

        [Route("ChangeOrganization")]
        public ActionResult ChangeOrganization(string OrgId, string OrgUnitId)
        {
            // A pair that is not in the user's authorized list never reaches the claim rewrite
            // below.
            if (!IsAuthorizedOrganization(OrgId, OrgUnitId))
            {
                return RedirectToAction("ViewOrgs");
            }

            var identity = HttpContext.User.Identity as ClaimsIdentity;
            
            //Close Existing Batch
            MilerelRepository.CloseBatch();
            
            // The identity is expected to already carry OrgId and OrgUnitId claims;
            // ClaimsIdentity.RemoveClaim throws when it cannot remove the claim it is given.
            var orgIdClaim = identity.FindFirst("OrgId");
            identity.RemoveClaim(orgIdClaim);
            identity.AddClaim(new Claim("OrgId", OrgId));
            
            var orgUnitIdClaim = identity.FindFirst("OrgUnitId");
            identity.RemoveClaim(orgUnitIdClaim);
            identity.AddClaim(new Claim("OrgUnitId", OrgUnitId));

            //Remove Batch claim
            var batchIdClaim = identity.FindFirst("CurrentOpenBatchId");
            // The batch claim is optional. It is dropped here because the batch it refers to was
            // closed above and belonged to the previous organization.
            if (batchIdClaim != null)
            {
                identity.RemoveClaim(batchIdClaim);
            }


            var authenticationManager = HttpContext.GetOwinContext().Authentication;
            // Setting the response grant makes the cookie middleware reissue the authentication
            // cookie with the edited identity at the end of this request. Without it, the claim
            // edits would last only for this request. The new cookie is persistent.
            authenticationManager.AuthenticationResponseGrant = new AuthenticationResponseGrant(
                new ClaimsPrincipal(identity),
                new AuthenticationProperties { IsPersistent = true }
            );
             
            // An empty returnUrl makes BranchChooser fall back, through GetRedirectUrl, to the
            // CRM360 index.
            return RedirectToAction("BranchChooser",new{returnUrl=""});
        }


        /// <summary>
        /// Returns true only when the configured reminder period is positive and the user's
        /// DaysLeftToChangePassword is within it. With a period of 14, a user with 10 days left
        /// gets true and one with 20 gets false. A period of 0 disables the check.
        /// </summary>
        private bool PerformPasswordReminderCheck(string userName)
        {
            bool retValue = false;
            if (CachedApplicationParameter.GetParameterValue<int>("APP", "PASSWORD_REMINDER_PERIOD") > 0)
            {
                var milerelRepo = new MilerelRepository();
                var user = UserDictionary.GetUser(userName);
                if (user.DaysLeftToChangePassword <= CachedApplicationParameter.GetParameterValue<int>("APP", "PASSWORD_REMINDER_PERIOD"))
                    retValue = true;
            }
            return retValue;
        }

        //
        // POST: /Account/Login
        [HttpPost]
        [AllowAnonymous]
        [Route("Login")]
        public async Task<ActionResult> Login(LoginViewModel model, string returnUrl)
        {
            
            // An invalid model is re-rendered as posted, without touching the repository or the
            // sign-in manager.
            if (!ModelState.IsValid)
            {
                return View(model);
            }
            model.ValidationMessage = string.Empty;
            var milerelRepo = new MilerelRepository();
            // The database name is put back on the model so that any re-rendered login view still
            // shows it.
            model.Database = milerelRepo.GetDatabaseName();
            //find Milerel user if Windows auth is turned on and they are trying to login with Windows cred
            if (model.UserName.Contains("\\"))
            {
                // A domain-style name such as DOMAIN\jdoe is mapped to the matching Milerel user
                // id. If the lookup returns nothing, the typed name is kept and passed unchanged
                // to the password sign-in.
                var pUserId = milerelRepo.GetMilerelUserId(model.UserName);
                if (!string.IsNullOrEmpty(pUserId))
                {
                    model.UserName = pUserId;
                }
            }
            return await PerformLogin(model, returnUrl);
        }

        private async Task<ActionResult> PerformLogin(LoginViewModel model, string returnUrl)
        {
            try
            {
                var milerelRepo = new MilerelRepository();
                // The user's cache entry is evicted before sign-in, so this login reads the user
                // afresh. The reminder check afterwards also calls UserDictionary.GetUser.
                milerelRepo.RemoveUserFromCache(model.UserName);

                var result = await MilerelSignInManager.PasswordSignInAsync(model.UserName, model.Password, model.RememberMe, false);
                switch (result)
                {
                    case SignInStatus.Success:
                        // The user is already signed in at this point; when the reminder window
                        // applies, ChangePassword is shown before the branch chooser.
                        if (PerformPasswordReminderCheck(model.UserName))
                        {
                            ChangePasswordViewModel cpViewModel = new ChangePasswordViewModel();
                            cpViewModel.UserName = model.UserName;
                            cpViewModel.PasswordExpiring = true;
                            cpViewModel.ValidationKey = "passwordexpiring";
                            cpViewModel.ValidationMessage = "Your password is set to expire. Please update your password.";
                            
                            // RedirectToAction turns the view model's properties into route
                            // values, so the GET ChangePassword binds them back into its model.
                            // The message text therefore travels in the query string.
                            return RedirectToAction("ChangePassword", cpViewModel);
                        }
                        return RedirectToAction("BranchChooser", new { returnUrl = returnUrl });
                    case SignInStatus.LockedOut:
                        return View("Lockout");
                    case SignInStatus.RequiresVerification:
                        // ReturnUrl and RememberMe are carried on, so the verification step can
                        // finish the same login.
                        return RedirectToAction("SendCode", new { ReturnUrl = returnUrl, RememberMe = model.RememberMe });
                    case SignInStatus.Failure:
                        model.ValidationMessageKey = "default";
                        model.ValidationMessage = "Either the User ID or password you have entered is incorrect.";
                        return View(model);
                    default:
                        ModelState.AddModelError("", "Invalid login attempt.");
                        return View(model);
                }
            }
            catch (UserAuthenticationException ex)
            {
                // Expiry-type failures redirect to ChangePassword without signing in. Other
                // account states re-render the login view with the exception message and a
                // lowercase key the view can switch on.
                switch (ex.AuthenticationExceptionType)
                {
                    case UserAuthenticationExceptionType.PasswordExpired:
                        return RedirectToChangePassword(model, "passwordexpired");
                    case UserAuthenticationExceptionType.PasswordChangeRequired:
                        return RedirectToChangePassword(model, "passwordchangerequired");
                    case UserAuthenticationExceptionType.AccountExpired:
                        model.ValidationMessage = ex.Message;
                        model.ValidationMessageKey = "accountexpired";
                        return View(model);
                    case UserAuthenticationExceptionType.AccountInactive:
                        model.ValidationMessage = ex.Message;
                        model.ValidationMessageKey = "accountinactive";
                        return View(model);
                    case UserAuthenticationExceptionType.AccountLocked:
                        model.ValidationMessage = ex.Message;
                        model.ValidationMessageKey = "accountlocked";
                        return View(model);
                    default:
                        model.ValidationMessage = ex.Message;
                        model.ValidationMessageKey = "default";
                        return View(model);
                }
            }
        }

        [Route("SetBranch")]
        public JsonResult SetBranch(string BranchId, bool CreateBatch, string ReturnUrl)
        {
            // The branch claim is set whether or not a batch is requested. When the access check
            // fails, no batch is opened and any existing CurrentOpenBatchId claim is left as it
            // was.
            if (CreateBatch)
            {
                var batchId = string.Empty;
                //As long as a user has access to one branch we are allowing them to create a batch. Security is already in place. If they try to go to a branch that 
                //belongs to another org data access will fail though the batch will succeed
                if (CommunityOrderCommon.IsUserAccessToCreateBatch(Milerel.Web.Common.Utils.LoggedInUserId, Milerel.Web.Common.Utils.CurrentOrgId, Milerel.Web.Common.Utils.CurrentOrgUnitId, BranchId))
                {
                    batchId = CommunityOrderCommon.OpenBatchforBranch(Milerel.Web.Common.Utils.LoggedInUserId, Milerel.Web.Common.Utils.CurrentOrgId, Milerel.Web.Common.Utils.CurrentOrgUnitId, BranchId);
                    // This claim is what ChangeOrganization removes when the user switches
                    // organization.
                    SetClaim("CurrentOpenBatchId", batchId);
                }
            }

            SetClaim("CurrentBranchId", BranchId);

            // The client receives the target as JSON, and GetRedirectUrl keeps it local.
            return Json(new { ReturnUrl = GetRedirectUrl(ReturnUrl) });
        }

        public ActionResult BranchChooser(BranchChooserModel context)
        {
            //If a user only has one branch they will be automatically associated
            var autoBatchCreate = false;
            // Returns the number of branches the user can reach and sets autoBatchCreate through
            // the ref argument.
            var branchCount = CommunityOrderCommon.IsUserAccessToMultipleBranch(Milerel.Web.Common.Utils.LoggedInUserId, Milerel.Web.Common.Utils.CurrentOrgId, Milerel.Web.Common.Utils.CurrentOrgUnitId, ref autoBatchCreate);
            // The chooser is shown for two or more branches, or for exactly one when
            // autoBatchCreate is set. With one branch and no auto batch, or with none, the user is
            // redirected straight on and no branch claim is set here.
            if (branchCount > 1 || (autoBatchCreate && branchCount == 1))
            {
                var milerelRepo = new MilerelRepository();
                var data = milerelRepo.GetBranchChooserModel(Milerel.Web.Common.Utils.LoggedInUserId, Milerel.Web.Common.Utils.CurrentOrgId, Milerel.Web.Common.Utils.CurrentOrgUnitId);
                data.ReturnUrl = context.ReturnUrl;
                data.IsSingleBranchAutoCreateBatch = autoBatchCreate;
                data.BranchCount = branchCount;

                return PartialView("BranchChooser", data);
            }
            else
            {
                return Redirect(GetRedirectUrl(context.ReturnUrl));
            }
        }

        private ActionResult RedirectToChangePassword(LoginViewModel model, string validationKey)
        {
            // Both callers get PasswordExpired = true; only the ValidationKey tells
            // "passwordexpired" and "passwordchangerequired" apart.
            var data = new ChangePasswordViewModel { UserName = model.UserName, PasswordExpired = true, ValidationKey = validationKey };
            return RedirectToAction("ChangePassword", data);
        }
        
        //
        // GET: /Account/WindowsAuthentication
        [HttpGet]
        [AllowAnonymous]
        [Route("WindowsAuthentication")]
        public ActionResult WindowsAuthentication(LoginViewModel model, string returnUrl)
        {
            // The model's public properties, plus returnUrl, become query values of the callback
            // URL, so ExternalLoginCallback can bind the same model after the Windows challenge
            // returns.
            var routeValues = new System.Web.Routing.RouteValueDictionary(model);
            routeValues["returnUrl"] = returnUrl;
            return new ChallengeResult("Windows", Url.Action("ExternalLoginCallback", "Account", routeValues));
        }

        //
        // GET: /Account/ExternalLoginCallback
        [AllowAnonymous]
        public async Task<ActionResult> ExternalLoginCallback(LoginViewModel model, string returnUrl)
        {
            // A null result means no external login information was found for this request, and
            // the user is sent to the password login.
            var loginInfo = await AuthenticationManager.GetExternalLoginInfoAsync();
            if (loginInfo == null)
            {
                return RedirectToAction("Login");
            }
            // This user manager is built directly here rather than taken from the OWIN context the
            // way MilerelSignInManager is.
            var userManager = new MilerelUserManager(new MilerelUserStore());
            string milerelUserName = loginInfo.DefaultUserName;
            try
            {
                var milerelRepo = new MilerelRepository();
                //find Milerel user if they are trying to login with Windows cred
                if (milerelUserName.Contains("\\"))
                {
                    var pUserId = milerelRepo.GetMilerelUserId(milerelUserName);
                    if (!string.IsNullOrEmpty(pUserId))
                    {
                        milerelUserName = pUserId;
                    }
                }
                milerelRepo.RemoveUserFromCache(milerelUserName);
                var user = await userManager.FindByNameAsync(milerelUserName);
                // All four conditions must hold: the user exists, is not locked, is active and is
                // flagged as a network user. Anything else is reported as unauthorized.
                if (user != null && !user.IsAccountLocked && user.IsActive && user.IsNetworkUser)
                {
                    await MilerelSignInManager.SignInAsync(user, false, false);
                    // Unlike the password path, a Windows login goes straight to the CRM360 index,
                    // skipping BranchChooser and ignoring returnUrl.
                    return RedirectToAction("index", "CRM360");
                }
                else
                {
                    // TempData survives this one redirect and is read by the Login GET, which
                    // shows it as the validation message.
                    TempData["ValidationMessageKey"] = "unauthorizednetworkaccess";
                    TempData["ValidationSummary"] = String.Format("User {0} is not authorized to access Milerel.",milerelUserName);
                    return Redirect(Url.Action("Login","Account"));
                }
            }
            catch (Exception)
            {
                // Any exception during lookup or sign-in is reported with the same unauthorized
                // message, and control falls through to the Login redirect after the try block.
                TempData["ValidationMessageKey"] = "unauthorizednetworkaccess";
                TempData["ValidationSummary"] = String.Format("User {0} is not authorized to access Milerel.", milerelUserName);
                RedirectToAction("Login");
            }
            return RedirectToAction("Login");
        }

        #region Helpers

        private IAuthenticationManager AuthenticationManager
        {
            get
            {
                return HttpContext.GetOwinContext().Authentication;
            }
        }

        /// <summary>
        /// An unauthorized result whose execution issues an OWIN authentication challenge for the
        /// named provider, instead of only returning a plain 401.
        /// </summary>
        internal class ChallengeResult : HttpUnauthorizedResult
        {
            public ChallengeResult(string provider, string redirectUri)
                : this(provider, redirectUri, null)
            {
            }

            public ChallengeResult(string provider, string redirectUri, string userId)
            {
                LoginProvider = provider;
                RedirectUri = redirectUri;
                UserId = userId;
            }

            public string LoginProvider { get; set; }
            public string RedirectUri { get; set; }
            public string UserId { get; set; }

            public override void ExecuteResult(ControllerContext context)
            {
                // RedirectUri tells the middleware where to send the browser once the provider's
                // challenge completes; here that is ExternalLoginCallback.
                var properties = new AuthenticationProperties { RedirectUri = RedirectUri };
                if (UserId != null)
                {
                    // XsrfId is stored only when a user id was supplied; the two-argument
                    // constructor passes null, so WindowsAuthentication never sets it.
                    properties.Dictionary["XsrfId"] = UserId;
                }
                context.HttpContext.GetOwinContext().Authentication.Challenge(properties, LoginProvider);
            }
        }
        #endregion

        #region Non-action methods

        private string GetRedirectUrl(string returnUrl)
        {
            if (string.IsNullOrEmpty(returnUrl) || !Url.IsLocalUrl(returnUrl))
            {
                 return Url.Action("index", "CRM360");
            }
            return returnUrl;
        }

        private string GetAchangePasswordURL(string returnUrl)
        {
            // The same local-URL rule as GetRedirectUrl, falling back to the ChangePassword
            // action.
            if (string.IsNullOrEmpty(returnUrl) || !Url.IsLocalUrl(returnUrl))
            {
                return Url.Action("ChangePassword", "Account");
            }
            return returnUrl;
        }

        private string GetDBName()
        {
            var pRepository = new MilerelRepository();
            return pRepository.GetDatabaseName();
        }

        private bool IsAuthorizedOrganization(string orgId, string orgUnitId)
        {
            // A missing user or a null organization list means no organization is authorized.
            var user = UserDictionary.GetUser(Milerel.Web.Common.Utils.LoggedInUserId);
            if (user == null || user.AuthorizedOrganizations == null)
                return false;

            foreach (string org in user.AuthorizedOrganizations)
            {
                var token = org.Split('|');
                // Matches on both parts, ignoring case; entries that do not split into exactly two
                // tokens never match.
                if (token.Length == 2
                    && string.Equals(token[0], orgId, StringComparison.OrdinalIgnoreCase)
                    && string.Equals(token[1], orgUnitId, StringComparison.OrdinalIgnoreCase))
                    return true;
            }
            return false;
        }

        #endregion
        
    }
}
