// A stand-in for Microsoft.Owin.Security (not served): the base classes of authentication
// middleware. The middleware makes one handler per request; the handler authenticates the request
// on the way in and applies sign-in, sign-out and challenge to the response on the way out.
using System;
using System.Linq;
using System.Security.Claims;
using System.Threading.Tasks;

namespace Microsoft.Owin.Security.Infrastructure
{
    public abstract class AuthenticationMiddleware<TOptions> : OwinMiddleware where TOptions : AuthenticationOptions
    {
        protected AuthenticationMiddleware(OwinMiddleware next, TOptions options) : base(next)
        {
            if (options == null) throw new ArgumentNullException("options");
            Options = options;
        }

        public TOptions Options { get; set; }

        public override async Task Invoke(IOwinContext context)
        {
            AuthenticationHandler<TOptions> handler = CreateHandler();
            await handler.InitializeAsync(Options, context);
            if (!await handler.InvokeAsync())
            {
                await Next.Invoke(context);
            }
            await handler.TeardownAsync();
        }

        protected abstract AuthenticationHandler<TOptions> CreateHandler();
    }

    public abstract class AuthenticationHandler
    {
        private AuthenticationOptions baseOptions;
        private Task<AuthenticationTicket> authenticate;

        protected IOwinContext Context { get; private set; }
        protected IOwinRequest Request { get { return Context.Request; } }
        protected IOwinResponse Response { get { return Context.Response; } }

        internal string AuthenticationType { get { return baseOptions.AuthenticationType; } }

        private AuthenticationManager Manager { get { return (AuthenticationManager)Context.Authentication; } }

        /// <summary>
        /// Registers the handler with the request and, for active middleware, adds the identity it
        /// finds to the request's user.
        /// </summary>
        protected async Task BaseInitializeAsync(AuthenticationOptions options, IOwinContext context)
        {
            baseOptions = options;
            Context = context;
            Manager.Handlers.Add(this);
            if (options.AuthenticationMode == AuthenticationMode.Active)
            {
                AuthenticationTicket ticket = await AuthenticateAsync();
                if (ticket != null && ticket.Identity != null)
                {
                    var principal = new ClaimsPrincipal(ticket.Identity);
                    var current = Request.User as ClaimsPrincipal;
                    if (current != null)
                    {
                        principal.AddIdentities(current.Identities.Where(i => i.IsAuthenticated));
                    }
                    Request.User = principal;
                }
            }
        }

        /// <summary>The request's ticket; worked out once per request.</summary>
        public Task<AuthenticationTicket> AuthenticateAsync()
        {
            return authenticate ?? (authenticate = AuthenticateCoreAsync());
        }

        protected abstract Task<AuthenticationTicket> AuthenticateCoreAsync();

        /// <summary>True when the handler has answered the request itself, so later middleware does not run.</summary>
        public virtual Task<bool> InvokeAsync()
        {
            return Task.FromResult(false);
        }

        internal async Task TeardownAsync()
        {
            await ApplyResponseGrantAsync();
            await ApplyResponseChallengeAsync();
        }

        protected virtual Task ApplyResponseGrantAsync()
        {
            return Task.FromResult(0);
        }

        protected virtual Task ApplyResponseChallengeAsync()
        {
            return Task.FromResult(0);
        }

        /// <summary>The identity signed in under this handler's authentication type, if any.</summary>
        protected ClaimsIdentity LookupSignIn()
        {
            AuthenticationResponseGrant grant = Manager.AuthenticationResponseGrant;
            return grant == null ? null : grant.Principal.Identities.FirstOrDefault(i => i.AuthenticationType == AuthenticationType);
        }

        protected AuthenticationResponseRevoke LookupSignOut()
        {
            AuthenticationResponseRevoke revoke = Manager.AuthenticationResponseRevoke;
            return revoke != null && Names(revoke.AuthenticationTypes) ? revoke : null;
        }

        /// <summary>
        /// The challenge that names this handler, or, for active middleware, one that names nobody
        /// (a plain 401 counts as such).
        /// </summary>
        protected AuthenticationResponseChallenge LookupChallenge()
        {
            AuthenticationResponseChallenge challenge = Manager.AuthenticationResponseChallenge;
            if (challenge == null)
            {
                return baseOptions.AuthenticationMode == AuthenticationMode.Active
                    ? new AuthenticationResponseChallenge(null, new AuthenticationProperties()) : null;
            }
            return Names(challenge.AuthenticationTypes) ? challenge : null;
        }

        private bool Names(string[] authenticationTypes)
        {
            return authenticationTypes.Length == 0
                ? baseOptions.AuthenticationMode == AuthenticationMode.Active
                : authenticationTypes.Contains(AuthenticationType, StringComparer.Ordinal);
        }
    }

    public abstract class AuthenticationHandler<TOptions> : AuthenticationHandler where TOptions : AuthenticationOptions
    {
        protected TOptions Options { get; private set; }

        internal Task InitializeAsync(TOptions options, IOwinContext context)
        {
            Options = options;
            return BaseInitializeAsync(options, context);
        }
    }
}
