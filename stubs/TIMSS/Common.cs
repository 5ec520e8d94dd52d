// Stand-in for the TIMSS platform library: its common utilities and the application context.
using System;
using System.Configuration;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text;

namespace TIMSS.Common
{
    /// <summary>A module to Visual Basic callers: its members are in scope wherever TIMSS.Common is imported.</summary>
    [Microsoft.VisualBasic.CompilerServices.StandardModule]
    public static class Functions
    {
        public static string NewLine()
        {
            return Environment.NewLine;
        }

        /// <summary>True for a number in the invariant or current culture; null and blanks are not numbers.</summary>
        public static bool IsNumeric(object value)
        {
            if (value == null || value is DBNull)
                return false;
            if (value is IConvertible && !(value is string) && !(value is char) && !(value is bool) && !(value is DateTime))
                return true;
            string text = value.ToString().Trim();
            double number;
            return text.Length > 0 &&
                (double.TryParse(text, NumberStyles.Any, CultureInfo.InvariantCulture, out number) ||
                 double.TryParse(text, NumberStyles.Any, CultureInfo.CurrentCulture, out number));
        }

        public static bool IsDate(object value)
        {
            if (value == null || value is DBNull)
                return false;
            if (value is DateTime)
                return true;
            DateTime date;
            return DateTime.TryParse(value.ToString(), CultureInfo.CurrentCulture, DateTimeStyles.None, out date) ||
                DateTime.TryParse(value.ToString(), CultureInfo.InvariantCulture, DateTimeStyles.None, out date);
        }

        /// <summary>A date as text that reads the same under any language setting, e.g. 2024-01-31 13:05:00.</summary>
        public static string InvariantDateFormat(DateTime value)
        {
            return value.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
        }

        /// <summary>A date given by its parts as MM/dd/yyyy, e.g. ("2024", "1", "31") gives 01/31/2024.</summary>
        public static string InvariantDateFormat(string year, string month, string day)
        {
            return month.Trim().PadLeft(2, '0') + "/" + day.Trim().PadLeft(2, '0') + "/" + year.Trim();
        }

        /// <summary>The card number with every character but the last four replaced by X.</summary>
        public static string GetMaskedCreditCardNo(string cardNumber)
        {
            if (string.IsNullOrEmpty(cardNumber) || cardNumber.Length <= 4)
                return cardNumber;
            return new string('X', cardNumber.Length - 4) + cardNumber.Substring(cardNumber.Length - 4);
        }

        /// <summary>The last four characters of the card number.</summary>
        public static string GetPartialCreditCardNo(string cardNumber)
        {
            if (string.IsNullOrEmpty(cardNumber) || cardNumber.Length <= 4)
                return cardNumber;
            return cardNumber.Substring(cardNumber.Length - 4);
        }

        /// <summary>The value as text; null and DBNull give an empty string.</summary>
        public static string NVLString(object value)
        {
            return value == null || value is DBNull ? string.Empty : Convert.ToString(value, CultureInfo.CurrentCulture);
        }

        /// <summary>A number as text with a point for decimals whatever the language setting, e.g. 1234.5.</summary>
        public static string InvariantDecimal(decimal value)
        {
            return value.ToString(CultureInfo.InvariantCulture);
        }

        /// <summary>True for DateTime.MinValue, the date that stands for none.</summary>
        public static bool IsNullDate(DateTime value)
        {
            return value == DateTime.MinValue;
        }

        /// <summary>A numeric format for amounts of a currency, e.g. ("$", 2) gives $#,##0.00.</summary>
        public static string CurrencyFormat(string symbol, int precision)
        {
            return (symbol ?? string.Empty).Replace("{", "").Replace("}", "") + "#,##0" + (precision > 0 ? "." + new string('0', precision) : string.Empty);
        }

        /// <summary>Text as a quoted SQL/DataTable literal, inner quotes doubled.</summary>
        public static string QuoteString(string value)
        {
            return "'" + (value ?? string.Empty).Replace("'", "''") + "'";
        }
    }

    [Microsoft.VisualBasic.CompilerServices.StandardModule]
    public static class Utilities
    {
        public static bool StringsEqual(string first, string second)
        {
            return StringsEqual(first, second, true);
        }

        public static bool StringsEqual(string first, string second, bool ignoreCase)
        {
            return string.Compare(first ?? string.Empty, second ?? string.Empty, ignoreCase, CultureInfo.InvariantCulture) == 0;
        }

        /// <summary>True when value equals one of the items, ignoring case.</summary>
        public static bool StringInArr(string value, params string[] items)
        {
            return items != null && items.Any(item => StringsEqual(value, item, true));
        }

        public static bool IsNumeric(object value)
        {
            return Functions.IsNumeric(value);
        }

        /// <summary>True when source converts to the type of target.</summary>
        public static bool CanCast(object source, object target)
        {
            if (target == null || target is DBNull)
                return true;
            if (source == null || source is DBNull)
                return false;
            try
            {
                Convert.ChangeType(source, target.GetType(), CultureInfo.CurrentCulture);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }
    }

    /// <summary>The string utilities as extension methods of the text they compare or quote.</summary>
    public static class StringExtensions
    {
        public static bool StringsEqual(this string first, string second)
        {
            return Utilities.StringsEqual(first, second, true);
        }

        public static bool StringsEqual(this string first, string second, bool ignoreCase)
        {
            return Utilities.StringsEqual(first, second, ignoreCase);
        }

        public static bool EqualsIgnoreCase(this string first, string second)
        {
            return Utilities.StringsEqual(first, second, true);
        }

        public static bool StringInArr(this string value, params string[] items)
        {
            return Utilities.StringInArr(value, items);
        }

        public static bool InArray(this string value, string[] items)
        {
            return Utilities.StringInArr(value, items);
        }

        public static string QuoteString(this string value)
        {
            return Functions.QuoteString(value);
        }
    }

    /// <summary>
    /// Symmetric encryption of stored secrets (AES, Base64 text). The key is derived from the
    /// appSettings entry "TIMSS.EncryptionKey"; without it nothing is encrypted or decrypted.
    /// </summary>
    public static class Encryption
    {
        public static string Encrypt(string plainText)
        {
            return Encrypt(plainText, TIMSS.Enumerations.Cryptography.EncyryptionAlgorithms.RijndaelManaged);
        }

        public static string Encrypt(string plainText, TIMSS.Enumerations.Cryptography.EncyryptionAlgorithms algorithm)
        {
            if (string.IsNullOrEmpty(plainText))
                return plainText;
            using (Aes aes = CreateAes())
            {
                aes.GenerateIV();
                using (ICryptoTransform encryptor = aes.CreateEncryptor())
                {
                    byte[] data = Encoding.UTF8.GetBytes(plainText);
                    byte[] cipher = encryptor.TransformFinalBlock(data, 0, data.Length);
                    return Convert.ToBase64String(aes.IV.Concat(cipher).ToArray());
                }
            }
        }

        /// <summary>Encrypts the value's text.</summary>
        public static string Encrypt(object value)
        {
            return Encrypt(value == null ? null : value.ToString());
        }

        public static string Decrypt(string cipherText)
        {
            if (string.IsNullOrEmpty(cipherText))
                return cipherText;
            byte[] data = Convert.FromBase64String(cipherText);
            using (Aes aes = CreateAes())
            {
                aes.IV = data.Take(16).ToArray();
                using (ICryptoTransform decryptor = aes.CreateDecryptor())
                {
                    byte[] plain = decryptor.TransformFinalBlock(data, 16, data.Length - 16);
                    return Encoding.UTF8.GetString(plain);
                }
            }
        }

        private static Aes CreateAes()
        {
            string secret = ConfigurationManager.AppSettings["TIMSS.EncryptionKey"];
            if (string.IsNullOrEmpty(secret))
                throw new ConfigurationErrorsException("The appSettings entry TIMSS.EncryptionKey is not configured.");
            Aes aes = Aes.Create();
            using (SHA256 sha = SHA256.Create())
                aes.Key = sha.ComputeHash(Encoding.UTF8.GetBytes(secret));
            return aes;
        }
    }

    /// <summary>The signed-in user's settings for one application session; enumerated as name and value items.</summary>
    [Serializable]
    public class ApplicationContext : System.Collections.IEnumerable
    {
        public ApplicationContext(string userId)
        {
            UserId = userId;
        }

        public string UserId { get; private set; }
        public string Language { get; set; }

        public System.Collections.IEnumerator GetEnumerator()
        {
            yield return new ApplicationContextItem("UserId", UserId);
            yield return new ApplicationContextItem("Language", Language);
        }
    }

    [Serializable]
    public class ApplicationContextItem
    {
        public ApplicationContextItem(string name, object value)
        {
            Name = name;
            Value = value ?? string.Empty;
        }

        public string Name { get; private set; }
        public object Value { get; private set; }
    }

    public interface IApplicationContextFetchingStrategy
    {
        ApplicationContext GetApplicationContext();
    }

    /// <summary>Hands out the current application context through the strategy set at start-up.</summary>
    public static class ApplicationContextProvider
    {
        public static IApplicationContextFetchingStrategy ApplicationContextFetchingStrategy { get; set; }

        public static ApplicationContext ApplicationContext
        {
            get { return ApplicationContextFetchingStrategy == null ? null : ApplicationContextFetchingStrategy.GetApplicationContext(); }
        }
    }
}

namespace TIMSS.Enumerations.Cryptography
{
    public enum EncyryptionAlgorithms
    {
        RijndaelManaged
    }
}

namespace TIMSS.ExecutionEnvironment
{
    /// <summary>One step of setting up the execution environment at start-up.</summary>
    public interface IEnvironmentSetupStrategy
    {
        void SetUp();
    }
}

namespace TIMSS
{
    /// <summary>The installation's database catalogue.</summary>
    [Serializable]
    public class DataSet_Installation : System.Data.DataSet
    {
    }

    /// <summary>
    /// The client of the single sign-on service that holds the customers' web logins. The stand-in
    /// has no such service to call: it keeps the logins it creates in this process, by user name.
    /// </summary>
    public partial class SSOLoginManager
    {
        private static readonly System.Collections.Generic.Dictionary<string, string> _logins = new System.Collections.Generic.Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        private static readonly System.Collections.Generic.Dictionary<string, string> _emails = new System.Collections.Generic.Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

        public SSOLoginManager(string userName, string password, string serviceUrl, string vendorIdentifier, bool enabled)
        {
            ServiceUrl = serviceUrl;
            Enabled = enabled;
        }

        public string ServiceUrl { get; private set; }
        public bool Enabled { get; private set; }

        /// <summary>Whether the user name is taken by another customer; message says by whom.</summary>
        public TIMSS.Enumerations.SSOUserNameExistsResponse DoesSSOUserNameExists(string userName, string vendorCustomerId, ref string message, ref string resolvedUserName)
        {
            lock (_logins)
            {
                string owner;
                if (_logins.TryGetValue(userName ?? string.Empty, out owner) && owner != vendorCustomerId)
                {
                    message = "The user name " + userName + " is already in use.";
                    return TIMSS.Enumerations.SSOUserNameExistsResponse.Exists;
                }
            }
            resolvedUserName = userName;
            return TIMSS.Enumerations.SSOUserNameExistsResponse.DoesNotExist;
        }

        /// <summary>Creates the login; false with a message when the name is taken or a value is missing.</summary>
        public bool CreateSSOLoginInfo(string vendorCustomerId, string userName, string password, string emailAddress, ref string message, bool enabled, bool forcePasswordChange)
        {
            if (string.IsNullOrEmpty(userName) || string.IsNullOrEmpty(password))
            {
                message = "A user name and a password are required.";
                return false;
            }
            lock (_logins)
            {
                string owner;
                if (_logins.TryGetValue(userName, out owner) && owner != vendorCustomerId)
                {
                    message = "The user name " + userName + " is already in use.";
                    return false;
                }
                _logins[userName] = vendorCustomerId;
                _emails[userName] = emailAddress;
                _passwords[userName] = password;
            }
            return true;
        }

        /// <summary>Moves the login that has the current e-mail address to the new one; false when no login has it.</summary>
        public bool UpdateSSOUserEmail(string currentEmail, string newEmail)
        {
            lock (_logins)
            {
                foreach (string userName in _emails.Keys.ToList())
                {
                    if (string.Equals(_emails[userName], currentEmail, StringComparison.OrdinalIgnoreCase))
                    {
                        _emails[userName] = newEmail;
                        return true;
                    }
                }
            }
            return false;
        }
    }

    /// <summary>The client of the identity management service that holds the customers' roles; the stand-in knows of no roles.</summary>
    public class IMSLoginManager
    {
        public IMSLoginManager(string userName, string password, string serviceUrl)
        {
        }

        public TIMSS.IMSWebService.IMSCustomerRoleGetResult GetCustomerRoles(string masterCustomerId, int subCustomerId)
        {
            return new TIMSS.IMSWebService.IMSCustomerRoleGetResult { CustomerRoles = new TIMSS.IMSWebService.Role[0] };
        }
    }
}

namespace TIMSS.IMSWebService
{
    public class IMSCustomerRoleGetResult
    {
        public Role[] CustomerRoles { get; set; }
    }

    public class Role
    {
        public string Value { get; set; }
    }
}

namespace TIMSS.Enumerations
{
    public enum SSOUserNameExistsResponse
    {
        Exists,
        DoesNotExist,
        AlreadyExists = Exists,
        NotExists = DoesNotExist
    }
}
