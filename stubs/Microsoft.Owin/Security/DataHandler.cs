// A stand-in for Microsoft.Owin.Security (not served): tickets and properties written to bytes,
// protected, and carried as URL-safe base64 text (cookies, state parameters).
using System;
using System.Collections.Generic;
using System.IO;
using System.Security.Claims;
using System.Text;
using Microsoft.Owin.Security.DataProtection;

namespace Microsoft.Owin.Security.DataHandler
{
    public abstract class SecureDataFormat<TData> : ISecureDataFormat<TData> where TData : class
    {
        private const int FormatVersion = 1;
        private readonly IDataProtector protector;

        protected SecureDataFormat(IDataProtector protector)
        {
            if (protector == null) throw new ArgumentNullException("protector");
            this.protector = protector;
        }

        protected abstract void Write(BinaryWriter writer, TData data);
        protected abstract TData Read(BinaryReader reader);

        public string Protect(TData data)
        {
            using (var stream = new MemoryStream())
            {
                using (var writer = new BinaryWriter(stream, Encoding.UTF8))
                {
                    writer.Write(FormatVersion);
                    Write(writer, data);
                }
                string text = Convert.ToBase64String(protector.Protect(stream.ToArray()));
                return text.TrimEnd('=').Replace('+', '-').Replace('/', '_');
            }
        }

        /// <summary>
        /// A null text throws a NullReferenceException here, and only FormatException and
        /// IOException are turned into null, so any other failure escapes; Katana's
        /// SecureDataFormat returns null for a null text and for any failure.
        /// </summary>
        public TData Unprotect(string protectedText)
        {
            try
            {
                string text = protectedText.Replace('-', '+').Replace('_', '/');
                byte[] bytes = protector.Unprotect(Convert.FromBase64String(text.PadRight(text.Length + (4 - text.Length % 4) % 4, '=')));
                if (bytes == null) return null;
                using (var reader = new BinaryReader(new MemoryStream(bytes), Encoding.UTF8))
                {
                    return reader.ReadInt32() == FormatVersion ? Read(reader) : null;
                }
            }
            catch (FormatException)
            {
                return null;
            }
            catch (IOException)
            {
                return null;
            }
        }

        protected static void WriteProperties(BinaryWriter writer, AuthenticationProperties properties)
        {
            writer.Write(properties.Dictionary.Count);
            foreach (KeyValuePair<string, string> pair in properties.Dictionary)
            {
                writer.Write(pair.Key);
                writer.Write(pair.Value ?? "");
            }
        }

        protected static AuthenticationProperties ReadProperties(BinaryReader reader)
        {
            var properties = new AuthenticationProperties();
            for (int count = reader.ReadInt32(); count > 0; count--)
            {
                properties.Dictionary[reader.ReadString()] = reader.ReadString();
            }
            return properties;
        }
    }

    public class PropertiesDataFormat : SecureDataFormat<AuthenticationProperties>
    {
        public PropertiesDataFormat(IDataProtector protector) : base(protector)
        {
        }

        protected override void Write(BinaryWriter writer, AuthenticationProperties data)
        {
            WriteProperties(writer, data);
        }

        protected override AuthenticationProperties Read(BinaryReader reader)
        {
            return ReadProperties(reader);
        }
    }

    /// <summary>
    /// A ticket: the identity's type, name and role claim types, its claims, then the properties.
    /// </summary>
    public class TicketDataFormat : SecureDataFormat<AuthenticationTicket>
    {
        public TicketDataFormat(IDataProtector protector) : base(protector)
        {
        }

        protected override void Write(BinaryWriter writer, AuthenticationTicket data)
        {
            ClaimsIdentity identity = data.Identity;
            writer.Write(identity.AuthenticationType ?? "");
            writer.Write(identity.NameClaimType);
            writer.Write(identity.RoleClaimType);
            var claims = new List<Claim>(identity.Claims);
            writer.Write(claims.Count);
            foreach (Claim claim in claims)
            {
                writer.Write(claim.Type);
                writer.Write(claim.Value);
                writer.Write(claim.ValueType);
                writer.Write(claim.Issuer);
            }
            WriteProperties(writer, data.Properties);
        }

        protected override AuthenticationTicket Read(BinaryReader reader)
        {
            string authenticationType = reader.ReadString();
            var identity = new ClaimsIdentity(authenticationType.Length == 0 ? null : authenticationType, reader.ReadString(), reader.ReadString());
            for (int count = reader.ReadInt32(); count > 0; count--)
            {
                identity.AddClaim(new Claim(reader.ReadString(), reader.ReadString(), reader.ReadString(), reader.ReadString()));
            }
            return new AuthenticationTicket(identity, ReadProperties(reader));
        }
    }
}
