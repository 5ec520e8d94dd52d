// A stand-in for Microsoft.Owin.Security (not served): sign-in, sign-out and challenge requests of
// one request, and the values they carry.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Security.Claims;
using System.Threading.Tasks;
using Microsoft.Owin.Security.Infrastructure;

namespace Microsoft.Owin.Security
{
    /// <summary>
    /// Microsoft.Owin's interface has further members that this one lacks, such as
    /// GetAuthenticationTypes and an AuthenticateAsync over several types.
    /// </summary>
    public interface IAuthenticationManager
    {
        /// <summary>The request's user (HttpContext.User).</summary>
        ClaimsPrincipal User { get; set; }
        AuthenticationResponseChallenge AuthenticationResponseChallenge { get; set; }
        /// <summary>Identities the authentication middleware is to issue with the response.</summary>
        AuthenticationResponseGrant AuthenticationResponseGrant { get; set; }
        AuthenticationResponseRevoke AuthenticationResponseRevoke { get; set; }
        /// <summary>Runs the middleware of that authentication type; null when it finds no identity.</summary>
        Task<AuthenticateResult> AuthenticateAsync(string authenticationType);
        void Challenge(AuthenticationProperties properties, params string[] authenticationTypes);
        void SignIn(AuthenticationProperties properties, params ClaimsIdentity[] identities);
        /// <summary>Signs out of the given types; with none, of every active middleware.</summary>
        void SignOut(params string[] authenticationTypes);
    }

    public class AuthenticationManager : IAuthenticationManager
    {
        private readonly IOwinContext context;

        public AuthenticationManager(IOwinContext context)
        {
            this.context = context;
            Handlers = new List<AuthenticationHandler>();
        }

        /// <summary>The authentication handlers running in this request.</summary>
        internal List<AuthenticationHandler> Handlers { get; private set; }

        public ClaimsPrincipal User
        {
            get { return context.Request.User as ClaimsPrincipal; }
            set { context.Request.User = value; }
        }

        public AuthenticationResponseChallenge AuthenticationResponseChallenge { get; set; }
        public AuthenticationResponseGrant AuthenticationResponseGrant { get; set; }
        public AuthenticationResponseRevoke AuthenticationResponseRevoke { get; set; }

        public async Task<AuthenticateResult> AuthenticateAsync(string authenticationType)
        {
            foreach (AuthenticationHandler handler in Handlers.Where(h => h.AuthenticationType == authenticationType).ToList())
            {
                AuthenticationTicket ticket = await handler.AuthenticateAsync();
                if (ticket != null && ticket.Identity != null)
                {
                    return new AuthenticateResult(ticket.Identity, ticket.Properties);
                }
            }
            return null;
        }

        /// <summary>
        /// A later call replaces the challenge here. Microsoft.Owin instead adds the new types to
        /// the earlier challenge and copies the new properties into its properties.
        /// </summary>
        public void Challenge(AuthenticationProperties properties, params string[] authenticationTypes)
        {
            context.Response.StatusCode = 401;
            AuthenticationResponseChallenge = new AuthenticationResponseChallenge(authenticationTypes, properties ?? new AuthenticationProperties());
        }

        /// <summary>
        /// A second SignIn replaces the grant here, while Microsoft.Owin adds the new identities to
        /// the earlier grant's principal.
        /// </summary>
        public void SignIn(AuthenticationProperties properties, params ClaimsIdentity[] identities)
        {
            AuthenticationResponseGrant = new AuthenticationResponseGrant(new ClaimsPrincipal(identities), properties ?? new AuthenticationProperties());
        }

        /// <summary>
        /// A second SignOut replaces the revoke here, while Microsoft.Owin appends the new types to
        /// the earlier revoke.
        /// </summary>
        public void SignOut(params string[] authenticationTypes)
        {
            AuthenticationResponseRevoke = new AuthenticationResponseRevoke(authenticationTypes);
        }
    }

    /// <summary>
    /// Values kept with a sign-in; all of them live in Dictionary, which is what gets stored.
    /// </summary>
    public class AuthenticationProperties
    {
        private const string PersistentKey = ".persistent";
        private const string RedirectKey = ".redirect";
        private const string IssuedKey = ".issued";
        private const string ExpiresKey = ".expires";

        public AuthenticationProperties() : this(null)
        {
        }

        public AuthenticationProperties(IDictionary<string, string> dictionary)
        {
            Dictionary = dictionary ?? new Dictionary<string, string>(StringComparer.Ordinal);
        }

        public IDictionary<string, string> Dictionary { get; private set; }

        /// <summary>Whether the sign-in cookie outlives the browser session.</summary>
        public bool IsPersistent
        {
            get { return Dictionary.ContainsKey(PersistentKey); }
            set { Put(PersistentKey, value ? "" : null); }
        }

        public string RedirectUri
        {
            get { return Read(RedirectKey); }
            set { Put(RedirectKey, value); }
        }

        public DateTimeOffset? IssuedUtc
        {
            get { return ReadDate(IssuedKey); }
            set { Put(IssuedKey, value.HasValue ? value.Value.ToString("r", CultureInfo.InvariantCulture) : null); }
        }

        public DateTimeOffset? ExpiresUtc
        {
            get { return ReadDate(ExpiresKey); }
            set { Put(ExpiresKey, value.HasValue ? value.Value.ToString("r", CultureInfo.InvariantCulture) : null); }
        }

        private string Read(string key)
        {
            string value;
            return Dictionary.TryGetValue(key, out value) ? value : null;
        }

        private DateTimeOffset? ReadDate(string key)
        {
            DateTimeOffset value;
            return DateTimeOffset.TryParseExact(Read(key), "r", CultureInfo.InvariantCulture, DateTimeStyles.AdjustToUniversal, out value) ? value : (DateTimeOffset?)null;
        }

        private void Put(string key, string value)
        {
            if (value == null) Dictionary.Remove(key);
            else Dictionary[key] = value;
        }
    }

    /// <summary>
    /// An identity with the properties it was signed in with.
    /// </summary>
    public class AuthenticationTicket
    {
        public AuthenticationTicket(ClaimsIdentity identity, AuthenticationProperties properties)
        {
            Identity = identity;
            Properties = properties ?? new AuthenticationProperties();
        }

        public ClaimsIdentity Identity { get; private set; }
        public AuthenticationProperties Properties { get; private set; }
    }

    public class AuthenticateResult
    {
        public AuthenticateResult(ClaimsIdentity identity, AuthenticationProperties properties)
        {
            Identity = identity;
            Properties = properties;
        }

        public ClaimsIdentity Identity { get; private set; }
        public AuthenticationProperties Properties { get; private set; }
    }

    public class AuthenticationResponseGrant
    {
        public AuthenticationResponseGrant(ClaimsPrincipal principal, AuthenticationProperties properties)
        {
            Principal = principal;
            Properties = properties;
        }

        /// <summary>
        /// Only the principal is kept. Microsoft.Owin's grant also has an Identity property (the
        /// principal's first identity) and a constructor that takes one ClaimsIdentity.
        /// </summary>
        public ClaimsPrincipal Principal { get; private set; }
        public AuthenticationProperties Properties { get; private set; }
    }

    public class AuthenticationResponseChallenge
    {
        public AuthenticationResponseChallenge(string[] authenticationTypes, AuthenticationProperties properties)
        {
            AuthenticationTypes = authenticationTypes ?? new string[0];
            Properties = properties;
        }

        public string[] AuthenticationTypes { get; private set; }
        public AuthenticationProperties Properties { get; private set; }
    }

    public class AuthenticationResponseRevoke
    {
        public AuthenticationResponseRevoke(string[] authenticationTypes)
        {
            AuthenticationTypes = authenticationTypes ?? new string[0];
        }

        public string[] AuthenticationTypes { get; private set; }
    }

    /// <summary>
    /// Active middleware authenticates every request and answers 401s; passive middleware only
    /// when asked by its authentication type.
    /// </summary>
    public enum AuthenticationMode
    {
        Active,
        Passive
    }

    public abstract class AuthenticationOptions
    {
        protected AuthenticationOptions(string authenticationType)
        {
            AuthenticationType = authenticationType;
            AuthenticationMode = AuthenticationMode.Active;
        }

        public string AuthenticationType { get; set; }
        public AuthenticationMode AuthenticationMode { get; set; }
    }

    /// <summary>
    /// Turns a value into protected text and back; Unprotect gives null for text it did not make.
    /// </summary>
    public interface ISecureDataFormat<TData>
    {
        string Protect(TData data);
        TData Unprotect(string protectedText);
    }
}
