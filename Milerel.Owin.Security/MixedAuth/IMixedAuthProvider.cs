/*
 * Contract for the pluggable provider: obtain the Windows identity from the OWIN context, convert
 * it into claims, shape the challenge redirect, and react to a completed authentication.
 */
using System.Collections.Generic;
using System.Security.Claims;
using System.Security.Principal;
using System.Threading.Tasks;

namespace Milerel.Owin.Security.MixedAuth
{
    public interface IMixedAuthProvider
    {
        WindowsIdentity GetLogonUserIdentity(Microsoft.Owin.IOwinContext context);
        List<Claim> ImportClaims(WindowsIdentity identity);
        void ApplyRedirect(MixedAuthApplyRedirectContext context);
        Task Authenticated(MixedAuthAuthenticatedContext context);
    }
}
