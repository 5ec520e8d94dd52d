using System.Collections.Generic;
using System.Security.Claims;
using System.Security.Principal;
using System.Threading.Tasks;
using System.Web;
using Microsoft.Owin;

namespace Milerel.Owin.Security.MixedAuth.Provider
{
    /// <summary>
    /// The default steps of the Windows sign-in: the logon the web server authenticated, its name as
    /// the user's name and identifier, and a plain redirect.
    /// </summary>
    public class MixedAuthProvider : IMixedAuthProvider
    {
        public WindowsIdentity GetLogonUserIdentity(IOwinContext context)
        {
            var httpContext = context.Get<HttpContextBase>(OwinContext.HttpContextKey);
            return httpContext == null ? null : httpContext.Request.LogonUserIdentity;
        }

        public List<Claim> ImportClaims(WindowsIdentity identity)
        {
            return new List<Claim>
            {
                new Claim(ClaimTypes.NameIdentifier, identity.Name),
                new Claim(ClaimTypes.Name, identity.Name)
            };
        }

        /// <summary>Turns the challenge's 401 into a redirect to RedirectUri.</summary>
        public void ApplyRedirect(MixedAuthApplyRedirectContext context)
        {
            context.Response.Redirect(context.RedirectUri);
        }

        public Task Authenticated(MixedAuthAuthenticatedContext context)
        {
            return Task.FromResult(0);
        }
    }
}
