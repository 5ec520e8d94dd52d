// A stand-in for Microsoft.Owin.Security.Cookies (not served): sign-in kept in a cookie holding the
// protected ticket. The cookie is read on the way in; on the way out a sign-in issues it, a
// sign-out deletes it, a sliding ticket past half its time is issued again, and a 401 is turned
// into a redirect to LoginPath.
using System;
using System.Security.Claims;
using System.Threading.Tasks;
using Microsoft.Owin;
using Microsoft.Owin.Security;
using Microsoft.Owin.Security.Cookies;
using Microsoft.Owin.Security.DataHandler;
using Microsoft.Owin.Security.Infrastructure;

namespace Microsoft.Owin.Security.Cookies
{
    public enum CookieSecureOption { SameAsRequest, Never, Always }

    public class CookieAuthenticationOptions : AuthenticationOptions
    {
        private string cookieName;

        public CookieAuthenticationOptions() : base("Cookies")
        {
            CookiePath = "/";
            CookieHttpOnly = true;
            ExpireTimeSpan = TimeSpan.FromDays(14);
            SlidingExpiration = true;
            ReturnUrlParameter = "ReturnUrl";
        }

        /// <summary>Defaults to ".AspNet." followed by the authentication type.</summary>
        public string CookieName
        {
            get { return cookieName ?? ".AspNet." + AuthenticationType; }
            set { cookieName = value; }
        }

        public string CookieDomain { get; set; }
        public string CookiePath { get; set; }
        public bool CookieHttpOnly { get; set; }
        /// <summary>Defaults to SameAsRequest, as the cookie this middleware issues.</summary>
        public CookieSecureOption CookieSecure { get; set; }
        public TimeSpan ExpireTimeSpan { get; set; }
        public bool SlidingExpiration { get; set; }
        /// <summary>Where an unauthenticated request (401) is sent; none leaves the 401 as is.</summary>
        public PathString LoginPath { get; set; }
        public string ReturnUrlParameter { get; set; }
        /// <summary>Made by the middleware when left unset.</summary>
        public ISecureDataFormat<AuthenticationTicket> TicketDataFormat { get; set; }
    }

    public class CookieAuthenticationMiddleware : AuthenticationMiddleware<CookieAuthenticationOptions>
    {
        public CookieAuthenticationMiddleware(OwinMiddleware next, global::Owin.IAppBuilder app, CookieAuthenticationOptions options)
            : base(next, options)
        {
            if (Options.TicketDataFormat == null)
            {
                Options.TicketDataFormat = new TicketDataFormat(global::Owin.AppBuilderSecurityExtensions.CreateDataProtector(app,
                    typeof(CookieAuthenticationMiddleware).FullName, Options.AuthenticationType, "v1"));
            }
        }

        protected override AuthenticationHandler<CookieAuthenticationOptions> CreateHandler()
        {
            return new CookieAuthenticationHandler();
        }
    }

    internal class CookieAuthenticationHandler : AuthenticationHandler<CookieAuthenticationOptions>
    {
        private AuthenticationTicket renew;

        protected override Task<AuthenticationTicket> AuthenticateCoreAsync()
        {
            string text = Request.Cookies[Options.CookieName];
            AuthenticationTicket ticket = string.IsNullOrEmpty(text) ? null : Options.TicketDataFormat.Unprotect(text);
            if (ticket != null)
            {
                DateTimeOffset now = DateTimeOffset.UtcNow;
                DateTimeOffset? issued = ticket.Properties.IssuedUtc, expires = ticket.Properties.ExpiresUtc;
                if (expires.HasValue && expires.Value < now)
                {
                    ticket = null;
                }
                else if (Options.SlidingExpiration && issued.HasValue && expires.HasValue && now - issued.Value > expires.Value - now)
                {
                    renew = ticket;
                }
            }
            return Task.FromResult(ticket);
        }

        /// <summary>
        /// Only the cookie is written here. Microsoft.Owin also redirects to the ReturnUrl query
        /// value after a sign-in at LoginPath, or after a sign-out at a LogoutPath, which these
        /// options lack.
        /// </summary>
        protected override Task ApplyResponseGrantAsync()
        {
            ClaimsIdentity signIn = LookupSignIn();
            if (signIn != null)
            {
                Issue(signIn, Context.Authentication.AuthenticationResponseGrant.Properties);
            }
            else if (LookupSignOut() != null)
            {
                Response.Cookies.Delete(Options.CookieName, NewCookieOptions());
            }
            else if (renew != null)
            {
                Issue(renew.Identity, renew.Properties);
            }
            return Task.FromResult(0);
        }

        private void Issue(ClaimsIdentity identity, AuthenticationProperties properties)
        {
            DateTimeOffset now = DateTimeOffset.UtcNow;
            properties.IssuedUtc = now;
            properties.ExpiresUtc = now.Add(Options.ExpireTimeSpan);
            CookieOptions cookieOptions = NewCookieOptions();
            if (properties.IsPersistent)
            {
                cookieOptions.Expires = properties.ExpiresUtc.Value.UtcDateTime;
            }
            Response.Cookies.Append(Options.CookieName, Options.TicketDataFormat.Protect(new AuthenticationTicket(identity, properties)), cookieOptions);
        }

        private CookieOptions NewCookieOptions()
        {
            // Secure here follows only the request and ignores CookieSecure. Microsoft.Owin always
            // sets it for Always, never for Never, and by the request only for SameAsRequest.
            return new CookieOptions
            {
                Domain = Options.CookieDomain,
                Path = Options.CookiePath,
                HttpOnly = Options.CookieHttpOnly,
                Secure = Request.IsSecure
            };
        }

        protected override Task ApplyResponseChallengeAsync()
        {
            if (Response.StatusCode == 401 && Options.LoginPath.HasValue && LookupChallenge() != null)
            {
                string current = Request.PathBase.Value + Request.Path.Value + (Request.QueryString.Length > 0 ? "?" + Request.QueryString : "");
                // The location is relative to the host here. Microsoft.Owin builds an absolute one
                // from the request's scheme and host, and lets the options' Provider change it.
                Response.Redirect(Request.PathBase.Value + Options.LoginPath.Value + "?" + Options.ReturnUrlParameter + "=" + Uri.EscapeDataString(current));
            }
            return Task.FromResult(0);
        }
    }
}

namespace Owin
{
    public static class CookieAuthenticationExtensions
    {
        public static IAppBuilder UseCookieAuthentication(this IAppBuilder app, CookieAuthenticationOptions options)
        {
            return app.Use(typeof(CookieAuthenticationMiddleware), app, options);
        }
    }
}
