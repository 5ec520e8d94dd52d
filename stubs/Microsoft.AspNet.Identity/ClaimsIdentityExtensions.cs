// A stand-in for Microsoft.AspNet.Identity (not served): the claim helpers the web parts call.
using System.Security.Claims;

namespace Microsoft.AspNet.Identity
{
    public static class ClaimsIdentityExtensions
    {
        /// <summary>
        /// The value of the identity's first claim of the given type, or null when it has none.
        /// </summary>
        public static string FindFirstValue(this ClaimsIdentity identity, string claimType)
        {
            var claim = identity.FindFirst(claimType);
            return claim == null ? null : claim.Value;
        }
    }
}
