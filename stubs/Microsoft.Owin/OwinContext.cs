// A stand-in for Microsoft.Owin (not served): the request context the middleware works on, built
// over System.Web's HttpContextBase.
using System;
using System.Collections.Generic;
using System.Security.Principal;
using System.Web;
using Microsoft.Owin.Security;

namespace Microsoft.Owin
{
    public interface IOwinContext
    {
        /// <summary>Per-request values; "System.Web.HttpContextBase" holds the ASP.NET context.</summary>
        IDictionary<string, object> Environment { get; }
        IOwinRequest Request { get; }
        IOwinResponse Response { get; }
        IAuthenticationManager Authentication { get; }
        T Get<T>(string key);
        IOwinContext Set<T>(string key, T value);
    }

    public interface IOwinRequest
    {
        IOwinContext Context { get; }
        string Method { get; }
        bool IsSecure { get; }
        /// <summary>The application's virtual path, "" for the root.</summary>
        PathString PathBase { get; }
        /// <summary>The path below PathBase.</summary>
        PathString Path { get; }
        /// <summary>The query string without its leading '?'.</summary>
        string QueryString { get; }
        Uri Uri { get; }
        RequestCookieCollection Cookies { get; }
        IPrincipal User { get; set; }
    }

    public interface IOwinResponse
    {
        IOwinContext Context { get; }
        int StatusCode { get; set; }
        ResponseCookieCollection Cookies { get; }
        void Redirect(string location);
    }

    public class OwinContext : IOwinContext
    {
        public const string HttpContextKey = "System.Web.HttpContextBase";

        /// <summary>
        /// Built over an HttpContextBase, whereas Microsoft.Owin's OwinContext takes an OWIN
        /// environment dictionary or makes an empty one.
        /// </summary>
        public OwinContext(HttpContextBase httpContext)
        {
            if (httpContext == null) throw new ArgumentNullException("httpContext");
            // Only the ASP.NET context is stored here, and request and response values are read
            // from it. In Microsoft.Owin they come from OWIN keys such as owin.RequestMethod.
            Environment = new Dictionary<string, object>(StringComparer.Ordinal);
            Environment[HttpContextKey] = httpContext;
            Request = new OwinRequest(this, httpContext);
            Response = new OwinResponse(this, httpContext.Response);
            Authentication = new AuthenticationManager(this);
        }

        public IDictionary<string, object> Environment { get; private set; }
        public IOwinRequest Request { get; private set; }
        public IOwinResponse Response { get; private set; }
        public IAuthenticationManager Authentication { get; private set; }

        public T Get<T>(string key)
        {
            object value;
            return Environment.TryGetValue(key, out value) ? (T)value : default(T);
        }

        public IOwinContext Set<T>(string key, T value)
        {
            Environment[key] = value;
            return this;
        }
    }

    internal class OwinRequest : IOwinRequest
    {
        private readonly HttpContextBase http;

        public OwinRequest(IOwinContext context, HttpContextBase http)
        {
            Context = context;
            this.http = http;
            Cookies = new RequestCookieCollection(http.Request.Cookies);
        }

        public IOwinContext Context { get; private set; }
        public string Method { get { return http.Request.HttpMethod; } }
        public bool IsSecure { get { return http.Request.IsSecureConnection; } }
        public PathString PathBase { get { return new PathString((http.Request.ApplicationPath ?? "").TrimEnd('/')); } }

        public PathString Path
        {
            get
            {
                string path = http.Request.Path, pathBase = PathBase.Value;
                return new PathString(path.StartsWith(pathBase, StringComparison.OrdinalIgnoreCase) ? path.Substring(pathBase.Length) : path);
            }
        }

        public string QueryString { get { return http.Request.Url.Query.TrimStart('?'); } }
        public Uri Uri { get { return http.Request.Url; } }
        public RequestCookieCollection Cookies { get; private set; }
        public IPrincipal User { get { return http.User; } set { http.User = value; } }
    }

    internal class OwinResponse : IOwinResponse
    {
        private readonly HttpResponseBase response;

        public OwinResponse(IOwinContext context, HttpResponseBase response)
        {
            Context = context;
            this.response = response;
            Cookies = new ResponseCookieCollection(response);
        }

        public IOwinContext Context { get; private set; }
        public int StatusCode { get { return response.StatusCode; } set { response.StatusCode = value; } }
        public ResponseCookieCollection Cookies { get; private set; }

        public void Redirect(string location)
        {
            response.StatusCode = 302;
            response.RedirectLocation = location;
        }
    }

    /// <summary>
    /// The cookies the client sent, by name.
    /// </summary>
    public class RequestCookieCollection
    {
        private readonly HttpCookieCollection cookies;

        public RequestCookieCollection(HttpCookieCollection cookies)
        {
            this.cookies = cookies;
        }

        /// <summary>The cookie's value, or null when the request has no cookie of that name.</summary>
        public string this[string key]
        {
            get
            {
                HttpCookie cookie = cookies.Get(key);
                return cookie == null ? null : cookie.Value;
            }
        }
    }

    /// <summary>
    /// The cookies sent back with the response.
    /// </summary>
    public class ResponseCookieCollection
    {
        private readonly HttpResponseBase response;

        public ResponseCookieCollection(HttpResponseBase response)
        {
            this.response = response;
        }

        public void Append(string key, string value)
        {
            Append(key, value, new CookieOptions());
        }

        public void Append(string key, string value, CookieOptions options)
        {
            var cookie = new HttpCookie(key, value)
            {
                Domain = options.Domain,
                Path = options.Path ?? "/",
                HttpOnly = options.HttpOnly,
                Secure = options.Secure
            };
            if (options.Expires.HasValue)
            {
                cookie.Expires = options.Expires.Value;
            }
            // Name and value go out unescaped, and Set replaces an earlier cookie of that name in
            // this response. Microsoft.Owin escapes both with Uri.EscapeDataString and appends
            // another Set-Cookie header.
            response.Cookies.Set(cookie);
        }

        /// <summary>Tells the client to drop the cookie: an empty value that expired long ago.</summary>
        public void Delete(string key, CookieOptions options)
        {
            Append(key, "", new CookieOptions
            {
                Domain = options.Domain,
                Path = options.Path,
                HttpOnly = options.HttpOnly,
                Secure = options.Secure,
                Expires = new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)
            });
        }
    }

    public class CookieOptions
    {
        public CookieOptions()
        {
            Path = "/";
        }

        public string Domain { get; set; }
        public string Path { get; set; }
        /// <summary>Null makes a session cookie.</summary>
        public DateTime? Expires { get; set; }
        public bool Secure { get; set; }
        public bool HttpOnly { get; set; }
    }

    /// <summary>
    /// A request path: empty, or starting with '/'.
    /// </summary>
    public struct PathString
    {
        private readonly string value;

        public PathString(string value)
        {
            // Any string is accepted here, while Microsoft.Owin throws ArgumentException for a
            // non-empty value not starting with '/'.
            this.value = value;
        }

        /// <summary>
        /// An unset path reads as "" here, but in Microsoft.Owin the Value of a default PathString
        /// is null.
        /// </summary>
        public string Value { get { return value ?? ""; } }
        public bool HasValue { get { return !string.IsNullOrEmpty(value); } }

        public static PathString operator +(PathString left, PathString right)
        {
            return new PathString(left.Value + right.Value);
        }

        public override string ToString()
        {
            // Gives the raw path, whereas Microsoft.Owin's ToString returns the escaped form from
            // ToUriComponent.
            return Value;
        }
    }
}
