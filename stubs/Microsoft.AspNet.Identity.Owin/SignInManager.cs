// A stand-in for Microsoft.AspNet.Identity.Owin (not served): signing a user in through the OWIN
// authentication manager, after checking the password through the user manager.
using System;
using System.Security.Claims;
using System.Threading.Tasks;
using Microsoft.Owin.Security;

namespace Microsoft.AspNet.Identity.Owin
{
    public enum SignInStatus
    {
        Success,
        LockedOut,
        RequiresVerification,
        Failure
    }

    public class SignInManager<TUser, TKey> where TUser : class, IUser<TKey>
    {
        public SignInManager(UserManager<TUser, TKey> userManager, IAuthenticationManager authenticationManager)
        {
            if (userManager == null) throw new ArgumentNullException("userManager");
            if (authenticationManager == null) throw new ArgumentNullException("authenticationManager");
            UserManager = userManager;
            AuthenticationManager = authenticationManager;
        }

        public UserManager<TUser, TKey> UserManager { get; set; }
        public IAuthenticationManager AuthenticationManager { get; set; }

        /// <summary>
        /// Signs the user in with an application-cookie identity; the cookie outlives the browser
        /// session when isPersistent. There is no two-factor sign-in, so rememberBrowser is unused.
        /// </summary>
        public virtual async Task SignInAsync(TUser user, bool isPersistent, bool rememberBrowser)
        {
            ClaimsIdentity identity = await UserManager.CreateIdentityAsync(user, DefaultAuthenticationTypes.ApplicationCookie);
            AuthenticationManager.SignIn(new AuthenticationProperties { IsPersistent = isPersistent }, identity);
        }

        /// <summary>
        /// Success when the user exists and the password is right, else Failure. No failed
        /// attempts are counted, so shouldLockout is unused.
        /// </summary>
        public virtual async Task<SignInStatus> PasswordSignInAsync(string userName, string password, bool isPersistent, bool shouldLockout)
        {
            TUser user = await UserManager.FindByNameAsync(userName);
            if (user == null || !await UserManager.CheckPasswordAsync(user, password))
            {
                return SignInStatus.Failure;
            }
            await SignInAsync(user, isPersistent, false);
            return SignInStatus.Success;
        }
    }
}
