/*
 * Signs a user in to the application cookie by checking the account and then building a claims
 * identity. PasswordSignInAsync looks the user up through the repository and turns a missing,
 * locked or inactive account into a status. Only a user who passes those checks reaches
 * SignInAsync, which adds group and profile claims to a base identity and hands it to the OWIN
 * authentication manager.
 */
using Microsoft.AspNet.Identity;
using Microsoft.AspNet.Identity.Owin;
using Microsoft.Owin.Security;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Security.Claims;
using System.Threading.Tasks;

namespace Milerel.Owin.Security
{
    public class MilerelSignInManager : SignInManager<MilerelUser, string>
    {
        public MilerelSignInManager(MilerelUserManager userManager, IAuthenticationManager authenticationManager) :
            base(userManager, authenticationManager)
        {
        }

        /// <summary>
        /// OWIN factory that reads the user manager already registered on the request context, so
        /// that manager must be registered first; options is not read.
        /// </summary>
        public static MilerelSignInManager Create(IdentityFactoryOptions<MilerelSignInManager> options, Microsoft.Owin.IOwinContext context)
        {
            return new MilerelSignInManager(context.GetUserManager<MilerelUserManager>(), context.Authentication);
        }

        /// <summary>  
        ///     Try to sign in the specified userName and password as an asynchronous operation.  
        /// </summary>  
        /// <param name="userName">Name of the user.</param>  
        /// <param name="password">The password.</param>  
        /// <param name="isPersistent">Flag indicating whether the sign-in cookie should persist after 
        ///     the browser is closed.</param>  
        /// <param name="shouldLockout">Flag passed on to the sign-in as the remember-browser flag.</param>  
        /// <returns>Returns the status of performing SignIn Operation.</returns>  
        public override async Task<SignInStatus> PasswordSignInAsync(string userName, string password, bool isPersistent, bool shouldLockout)
        {
            MilerelRepository milerelRepo = new MilerelRepository();
            MilerelUser user = await milerelRepo.FindUserAsync(userName, password);

            if (user == null)
            {
                return SignInStatus.Failure;
            }

            // Lockout is tested before the active flag, so an account that is both locked and
            // inactive reports LockedOut rather than Failure.
            if (user.IsAccountLocked)
            {
                return SignInStatus.LockedOut;
            }

            if (!user.IsActive)
            {
                return SignInStatus.Failure;
            }

            // SignInAsync receives shouldLockout as rememberBrowser but does not read it; only
            // isPersistent reaches the cookie properties.
            await SignInAsync(user, isPersistent, shouldLockout);
            return SignInStatus.Success;
        }

        public override async Task SignInAsync(MilerelUser user, bool isPersistent, bool rememberBrowser)
        {
            MilerelUserManager pum = new MilerelUserManager(new MilerelUserStore());
            var identity = await pum.CreateIdentityAsync(user, DefaultAuthenticationTypes.ApplicationCookie);

            // Each value must be non-null because the Claim constructor rejects a null value;
            // booleans become "Y" or "N", and the expiration days become decimal text, e.g. 90
            // gives "90".
            var claims = new Collection<Claim> {
                new Claim("UserId", user.Id),
                new Claim("UserName", user.UserName),
                new Claim("Language", user.Language),
                new Claim("EmailId", user.EmailId),
                new Claim("OrgId", user.DefaultOrgId),
                new Claim("OrgUnitId", user.DefaultOrgUnitId),
                new Claim("PasswordExpirationDays", user.PasswordExpirationDays.ToString()),
                new Claim("IsSuperUser", user.IsSuperUser? "Y": "N"),
                new Claim("DefaultPersona", user.DefaultPersona),
                new Claim("AutoCreateBatchFlag", user.AutoCreateBatchFlag ? "Y" : "N"),
            };
            identity.AddClaims(GetAllActiveGroups(user));
            identity.AddClaims(claims);
            
            AuthenticationManager.SignIn(new AuthenticationProperties { IsPersistent = isPersistent }, identity);
        }

        /// <summary>
        /// Returns one "ActiveAssignedGroups" claim per group name, in repository order; an empty
        /// list adds no claims and a repeated name adds repeated claims.
        /// </summary>
        private List<Claim> GetAllActiveGroups(MilerelUser user)
        {
            List<Claim> claims = new List<Claim>();
            MilerelRepository repo = new MilerelRepository();
            List<string> groups = repo.GetActiveGroupsByUser(user);
            foreach(string group in groups)
            {
                claims.Add(new Claim("ActiveAssignedGroups", group));
            }

            return claims;
        }
    }
}
