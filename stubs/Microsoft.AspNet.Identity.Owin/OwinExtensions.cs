// A stand-in for Microsoft.AspNet.Identity.Owin (not served): one instance per request of the
// managers the application registers (CreatePerOwinContext), read back from the OWIN context, the
// external sign-in cookie and the external login found in it.
using System;
using System.Security.Claims;
using System.Threading.Tasks;
using Microsoft.AspNet.Identity;
using Microsoft.AspNet.Identity.Owin;
using Microsoft.Owin;
using Microsoft.Owin.Security;
using Microsoft.Owin.Security.Cookies;

namespace Microsoft.AspNet.Identity.Owin
{
    /// <summary>Handed to a per-request factory; it carries no settings here.</summary>
    public class IdentityFactoryOptions<T>
    {
    }

    public static class OwinContextExtensions
    {
        internal static string KeyFor(Type type)
        {
            return "AspNet.Identity.Owin:" + type.AssemblyQualifiedName;
        }

        /// <summary>The request's instance of T made by CreatePerOwinContext; default when none.</summary>
        public static T Get<T>(this IOwinContext context)
        {
            return context.Get<T>(KeyFor(typeof(T)));
        }

        public static TManager GetUserManager<TManager>(this IOwinContext context)
        {
            return context.Get<TManager>();
        }
    }

    /// <summary>Makes the instance for each request before the later middleware runs.</summary>
    internal class IdentityFactoryMiddleware<T> : OwinMiddleware
    {
        private readonly Func<IdentityFactoryOptions<T>, IOwinContext, T> create;

        public IdentityFactoryMiddleware(OwinMiddleware next, Func<IdentityFactoryOptions<T>, IOwinContext, T> create) : base(next)
        {
            this.create = create;
        }

        public override Task Invoke(IOwinContext context)
        {
            context.Set(OwinContextExtensions.KeyFor(typeof(T)), create(new IdentityFactoryOptions<T>(), context));
            return Next.Invoke(context);
        }
    }

    public class ExternalLoginInfo
    {
        public ClaimsIdentity ExternalIdentity { get; set; }
        public string DefaultUserName { get; set; }
    }

    public static class AuthenticationManagerExtensions
    {
        /// <summary>
        /// The identity held by the external sign-in cookie, or null when there is none or it has no
        /// name identifier.
        /// </summary>
        public static async Task<ExternalLoginInfo> GetExternalLoginInfoAsync(this IAuthenticationManager manager)
        {
            AuthenticateResult result = await manager.AuthenticateAsync(DefaultAuthenticationTypes.ExternalCookie);
            if (result == null || result.Identity == null || result.Identity.FindFirst(ClaimTypes.NameIdentifier) == null)
            {
                return null;
            }
            return new ExternalLoginInfo { ExternalIdentity = result.Identity, DefaultUserName = result.Identity.Name };
        }
    }
}

namespace Owin
{
    public static class IdentityAppBuilderExtensions
    {
        public static IAppBuilder CreatePerOwinContext<T>(this IAppBuilder app, Func<T> createCallback)
        {
            return app.CreatePerOwinContext<T>((options, context) => createCallback());
        }

        public static IAppBuilder CreatePerOwinContext<T>(this IAppBuilder app, Func<IdentityFactoryOptions<T>, IOwinContext, T> createCallback)
        {
            if (createCallback == null) throw new ArgumentNullException("createCallback");
            return app.Use(typeof(IdentityFactoryMiddleware<T>), createCallback);
        }

        /// <summary>
        /// A passive cookie for identities signed in by external (e.g. Windows) sign-in, kept five
        /// minutes, and made the type such sign-ins are signed in as.
        /// </summary>
        public static void UseExternalSignInCookie(this IAppBuilder app, string externalAuthenticationType)
        {
            app.SetDefaultSignInAsAuthenticationType(externalAuthenticationType);
            app.UseCookieAuthentication(new CookieAuthenticationOptions
            {
                AuthenticationType = externalAuthenticationType,
                AuthenticationMode = AuthenticationMode.Passive,
                ExpireTimeSpan = TimeSpan.FromMinutes(5)
            });
        }
    }
}
