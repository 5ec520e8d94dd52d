// A stand-in for Microsoft.Owin.Security.OAuth (not served). The callers only read this type's
// namespace, as a data-protection purpose; no OAuth server is offered.
namespace Microsoft.Owin.Security.OAuth
{
    public abstract class OAuthAuthorizationServerMiddleware
    {
    }
}
