using Microsoft.Owin.Security;
using Microsoft.Owin.Security.Cookies;

namespace Milerel.Owin.Security.MixedAuth
{
    /// <summary>
    /// Settings of the Windows sign-in. It is passive: it answers only challenges that name its
    /// authentication type ("Windows"), so the forms sign-in keeps every other 401.
    /// </summary>
    public class MixedAuthOptions : AuthenticationOptions
    {
        public MixedAuthOptions()
            : base(MixedAuthConstants.DefaultAuthenticationType)
        {
            AuthenticationMode = AuthenticationMode.Passive;
        }

        /// <summary>The type the Windows identity is signed in as (the external sign-in cookie).</summary>
        public string SignInAsAuthenticationType { get; set; }
        public IMixedAuthProvider Provider { get; set; }
        public ISecureDataFormat<AuthenticationProperties> StateDataFormat { get; set; }
        public ISecureDataFormat<AuthenticationTicket> AccessTokenFormat { get; set; }
        public CookieAuthenticationOptions CookieOptions { get; set; }
    }
}
