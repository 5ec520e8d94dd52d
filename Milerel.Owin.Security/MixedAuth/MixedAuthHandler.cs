using System.Security.Claims;
using System.Security.Principal;
using System.Threading.Tasks;
using Microsoft.Owin.Security;
using Microsoft.Owin.Security.Infrastructure;

namespace Milerel.Owin.Security.MixedAuth
{
    /// <summary>
    /// Answers a "Windows" challenge. Without a Windows logon on the request the response gets the
    /// placeholder status, which RegisterMixedAuth turns into 401.2 so the server asks the browser
    /// for Windows credentials; the browser then repeats the request. With a logon, its identity is
    /// signed in as SignInAsAuthenticationType and the client is redirected to the challenge's
    /// RedirectUri.
    /// </summary>
    public class MixedAuthHandler : AuthenticationHandler<MixedAuthOptions>
    {
        protected override Task<AuthenticationTicket> AuthenticateCoreAsync()
        {
            WindowsIdentity windowsIdentity = Options.Provider.GetLogonUserIdentity(Context);
            if (windowsIdentity == null || !windowsIdentity.IsAuthenticated)
            {
                return Task.FromResult<AuthenticationTicket>(null);
            }
            var identity = new ClaimsIdentity(Options.Provider.ImportClaims(windowsIdentity), Options.SignInAsAuthenticationType);
            return Task.FromResult(new AuthenticationTicket(identity, new AuthenticationProperties()));
        }

        protected override async Task ApplyResponseChallengeAsync()
        {
            if (Response.StatusCode != 401)
            {
                return;
            }
            AuthenticationResponseChallenge challenge = LookupChallenge();
            if (challenge == null)
            {
                return;
            }
            AuthenticationTicket ticket = await AuthenticateAsync();
            if (ticket == null)
            {
                Response.StatusCode = MixedAuthConstants.FakeStatusCode;
                return;
            }
            var authenticated = new MixedAuthAuthenticatedContext(Context, ticket.Identity, challenge.Properties,
                Options.AccessTokenFormat.Protect(ticket));
            await Options.Provider.Authenticated(authenticated);
            Context.Authentication.SignIn(authenticated.Properties, authenticated.Identity);
            Options.Provider.ApplyRedirect(new MixedAuthApplyRedirectContext(Context, Options, authenticated.Properties, authenticated.Properties.RedirectUri));
        }
    }
}
