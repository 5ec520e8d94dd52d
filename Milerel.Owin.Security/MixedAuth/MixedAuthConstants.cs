/*
 * Shared constants for mixed authentication: the Windows authentication type, the .MixedAuth
 * cookie name and status code 418.
 */
namespace Milerel.Owin.Security.MixedAuth
{
    public class MixedAuthConstants
    {
        public const string DefaultAuthenticationType = "Windows";

        public const string TempCookieName = ".MixedAuth";

        public const int FakeStatusCode = 418;
    }
}
