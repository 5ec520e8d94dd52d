// A stand-in for Microsoft.Owin.Security (not served): data protection for tickets and state, done
// by ASP.NET's machine key (encrypted and signed; the keys come from <machineKey> in Web.config,
// else are made up when the application starts), and the app-wide default sign-in type.
using System;
using System.Security.Cryptography;
using System.Web.Security;
using Microsoft.Owin.Security.DataProtection;

namespace Microsoft.Owin.Security.DataProtection
{
    public interface IDataProtector
    {
        byte[] Protect(byte[] userData);
        /// <summary>Null when the data was not protected by this protector, or was altered.</summary>
        byte[] Unprotect(byte[] protectedData);
    }

    internal class MachineKeyDataProtector : IDataProtector
    {
        private readonly string[] purposes;

        public MachineKeyDataProtector(string[] purposes)
        {
            this.purposes = purposes;
        }

        public byte[] Protect(byte[] userData)
        {
            return MachineKey.Protect(userData, purposes);
        }

        public byte[] Unprotect(byte[] protectedData)
        {
            try
            {
                return MachineKey.Unprotect(protectedData, purposes);
            }
            catch (CryptographicException)
            {
                return null;
            }
        }
    }
}

namespace Owin
{
    public static class AppBuilderSecurityExtensions
    {
        private const string DefaultSignInAsAuthenticationTypeKey = "SecurityConstants.DefaultSignInAsAuthenticationType";

        /// <summary>
        /// A protector for the given purposes; data protected under other purposes does not unprotect.
        /// </summary>
        public static IDataProtector CreateDataProtector(this IAppBuilder app, params string[] purposes)
        {
            return new MachineKeyDataProtector(purposes);
        }

        /// <summary>The type external sign-in middleware signs its identities in as.</summary>
        public static string GetDefaultSignInAsAuthenticationType(this IAppBuilder app)
        {
            object value;
            if (!app.Properties.TryGetValue(DefaultSignInAsAuthenticationTypeKey, out value) || string.IsNullOrEmpty(value as string))
            {
                throw new InvalidOperationException("No default sign-in authentication type is set: call SetDefaultSignInAsAuthenticationType (or UseExternalSignInCookie) first.");
            }
            return (string)value;
        }

        public static void SetDefaultSignInAsAuthenticationType(this IAppBuilder app, string authenticationType)
        {
            if (string.IsNullOrEmpty(authenticationType)) throw new ArgumentNullException("authenticationType");
            app.Properties[DefaultSignInAsAuthenticationTypeKey] = authenticationType;
        }
    }
}
