/*
 * Katana authentication middleware for mixed Windows and application logins, with the two context
 * objects passed to its provider. The middleware constructor fills in any option the caller left
 * unset: the sign-in authentication type, a default provider, and data-protected formats for state
 * and access tickets. It then hands each request to a new MixedAuthHandler. The redirect context
 * carries a challenge URI and properties to the provider. The authenticated context lets the
 * provider inspect or replace the identity and properties.
 */
using Owin;
using Milerel.Logging;
using Microsoft.Owin;
using Microsoft.Owin.Security;
using Microsoft.Owin.Security.DataProtection;
using Microsoft.Owin.Security.Infrastructure;
using Microsoft.Owin.Security.Provider;
using Newtonsoft.Json.Linq;
using System.Security.Claims;
using System.Security.Principal;
using System.Web;

namespace Milerel.Owin.Security.MixedAuth
{
    #region Base Classes
    /// <summary>
    /// Main class that will run inside IIS. It handles the authentication (windows and IDM) and challenge the client.
    /// </summary>
    public class MixedAuthMiddleware : AuthenticationMiddleware<MixedAuthOptions>
    {
        /// <summary>
        /// Defaults are written back into the shared options object, so options passed in are
        /// changed and later readers see the filled values.
        /// </summary>
        public MixedAuthMiddleware(OwinMiddleware next, IAppBuilder app, MixedAuthOptions options)
            : base(next, options)
        {
            if (string.IsNullOrEmpty(Options.SignInAsAuthenticationType))
            {
                // Falls back to the pipeline's default sign-in type, typically set by the cookie
                // middleware's registration.
                Options.SignInAsAuthenticationType = app.GetDefaultSignInAsAuthenticationType();
            }
            if (Options.Provider == null)
            {
                Options.Provider = new Provider.MixedAuthProvider();
            }
            if (Options.StateDataFormat == null)
            {
                // The purposes (namespace, authentication type, "v1") isolate this protector. Data
                // protected under another authentication type cannot be unprotected here.
                var dataProtecter = app.CreateDataProtector(
                    typeof(MixedAuthMiddleware).Namespace,            
                    Options.AuthenticationType,
                    "v1");
                Options.StateDataFormat = new Microsoft.Owin.Security.DataHandler.PropertiesDataFormat(dataProtecter);
            }
            if (Options.AccessTokenFormat == null)
            {
                // These purpose strings match those of the Katana OAuth authorization server's
                // access-token protector. Tickets can therefore cross between the two when they
                // share the app's data protection provider.
                var dataProtecter = app.CreateDataProtector(
                    typeof(Microsoft.Owin.Security.OAuth.OAuthAuthorizationServerMiddleware).Namespace,
                    "Access_Token", "v1");

                Options.AccessTokenFormat = new Microsoft.Owin.Security.DataHandler.TicketDataFormat(dataProtecter);
            }
        }

        /// <summary>
        /// The base middleware calls this once per request, so handler instances never share
        /// per-request state.
        /// </summary>
        protected override AuthenticationHandler<MixedAuthOptions> CreateHandler()
        {
            return new MixedAuthHandler();
        }
    }


    /// <summary>
    /// This is used to change the challenge client side. From 401 to 200 with a redirection
    /// </summary>
    public class MixedAuthApplyRedirectContext : BaseContext<MixedAuthOptions>
    {
        public MixedAuthApplyRedirectContext(IOwinContext context, MixedAuthOptions options,
            AuthenticationProperties properties, string redirectUri)
            : base(context, options)
        {
            RedirectUri = redirectUri;
            Properties = properties;
        }

        public string RedirectUri { get; private set; }
        public AuthenticationProperties Properties { get; private set; }
    }

    /// <summary>
    /// This is used to set on the user the claims associated to the identity authenticated
    /// </summary>
    public class MixedAuthAuthenticatedContext : BaseContext
    {
        public MixedAuthAuthenticatedContext(IOwinContext context, ClaimsIdentity identity,
            AuthenticationProperties properties, string accessToken)
            : base(context)
        {
            Identity = identity;
            Properties = properties;
            AccessToken = accessToken;
        }

        public string AccessToken { get; private set; }

        /// <summary>
        /// Settable so the provider's Authenticated step can swap in a different identity or
        /// properties before sign-in.
        /// </summary>
        public ClaimsIdentity Identity { get; set; }

        public AuthenticationProperties Properties { get; set; }
    }
    #endregion
}
