// Stand-in for the TIMSS platform library: the rest of the single sign-on client. Like the part in
// Common.cs it has no service to call and keeps the logins of this process (by user name).
using System;
using System.Collections.Generic;
using System.Linq;

namespace TIMSS
{
    public partial class SSOLoginManager
    {
        private static readonly Dictionary<string, string> _passwords = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        private static readonly HashSet<string> _disabled = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        private static readonly Dictionary<string, string> _tokens = new Dictionary<string, string>(StringComparer.Ordinal);

        public enum SyncEmailEnum
        {
            Matched,
            EmailNotFound,
            OtherCustomer
        }

        private static string UserByEmail(string email)
        {
            return _emails.Keys.FirstOrDefault(u => string.Equals(_emails[u], email, StringComparison.OrdinalIgnoreCase));
        }

        private static string UserByCustomer(string vendorCustomerId)
        {
            return _logins.Keys.FirstOrDefault(u => _logins[u] == vendorCustomerId);
        }

        private static SSOWebService.SSOCustomerGetResult Result(string userName)
        {
            return userName == null ? new SSOWebService.SSOCustomerGetResult()
                : new SSOWebService.SSOCustomerGetResult { UserExists = true, UserName = userName, Email = _emails.ContainsKey(userName) ? _emails[userName] : null, DisableAccountFlag = _disabled.Contains(userName) };
        }

        public bool UpdateSSOUserPassword(string email, string newPassword)
        {
            lock (_logins)
            {
                string user = UserByEmail(email);
                if (user != null) _passwords[user] = newPassword;
                return user != null;
            }
        }

        public bool UpdateSSOUserEmailByTimssCustomerId(string currentEmail, string newEmail, string masterCustomerId, int subCustomerId)
        {
            lock (_logins)
            {
                string user = UserByCustomer(masterCustomerId + "|" + subCustomerId);
                if (user != null) _emails[user] = newEmail;
                return user != null;
            }
        }

        public bool UpdateSSOUserName(string email, string newUserName)
        {
            lock (_logins)
            {
                string user = UserByEmail(email);
                if (user == null || (_logins.ContainsKey(newUserName) && !string.Equals(user, newUserName, StringComparison.OrdinalIgnoreCase))) return false;
                _logins[newUserName] = _logins[user];
                _emails[newUserName] = _emails[user];
                if (_passwords.ContainsKey(user)) _passwords[newUserName] = _passwords[user];
                if (!string.Equals(user, newUserName, StringComparison.OrdinalIgnoreCase))
                {
                    _logins.Remove(user); _emails.Remove(user); _passwords.Remove(user);
                }
                return true;
            }
        }

        public bool DoesSSOEmailExist(string email)
        {
            lock (_logins) return UserByEmail(email) != null;
        }

        public SSOWebService.SSOCustomerGetResult GetSSOUserByEmail(string email)
        {
            lock (_logins) return Result(UserByEmail(email));
        }

        public SyncEmailEnum MatchSSOEmailAndVendorCustomerId(string email, string masterCustomerId, int subCustomerId)
        {
            lock (_logins)
            {
                string user = UserByEmail(email);
                return user == null ? SyncEmailEnum.EmailNotFound
                    : _logins[user] == masterCustomerId + "|" + subCustomerId ? SyncEmailEnum.Matched : SyncEmailEnum.OtherCustomer;
            }
        }

        public SSOWebService.SSOCustomerGetResult GetSSOCustomerRecordByVendorCustomerId(string masterCustomerId, int subCustomerId)
        {
            lock (_logins) return Result(UserByCustomer(masterCustomerId + "|" + subCustomerId));
        }

        public bool UpdateVendorCustomerIdIntoSSO(string userName, string vendorCustomerId)
        {
            lock (_logins)
            {
                if (!_logins.ContainsKey(userName)) return false;
                _logins[userName] = vendorCustomerId;
                return true;
            }
        }

        /// <summary>The service's duplicate list format is not known here: nothing is deleted.</summary>
        public SSOWebService.SSODeleteDuplicateCustomerResult DeleteDuplicateCustomerFromSSO(string duplicateCustomerXml)
        {
            return new SSOWebService.SSODeleteDuplicateCustomerResult { Success = false, Message = "The single sign-on service is not available." };
        }

        /// <summary>The user name and e-mail address of the customer's login; empty when it has none.</summary>
        public string[] GetSSOLoginInformation(string vendorCustomerId)
        {
            lock (_logins)
            {
                string user = UserByCustomer(vendorCustomerId);
                return user == null ? new string[0] : new[] { user, _emails[user] };
            }
        }

        public SSOWebService.SSOCustomerGetResult SSOCustomerGetByCustomerToken(string customerToken)
        {
            lock (_logins)
            {
                string customer;
                return Result(customerToken != null && _tokens.TryGetValue(customerToken, out customer) ? UserByCustomer(customer) : null);
            }
        }

        public SSOWebService.SSOCustomerGetResult SSOCustomerGetByCustomerToken(string customerToken, string vendorUserName, string vendorPassword)
        {
            return SSOCustomerGetByCustomerToken(customerToken);
        }

        public bool UpdateSSOLoginInfo(string currentEmail, string newUserName, string newEmail, string newPassword, bool updateUserName, bool updateEmail, bool updatePassword, string vendorCustomerId, ref string message)
        {
            lock (_logins)
            {
                string user = UserByCustomer(vendorCustomerId) ?? UserByEmail(currentEmail);
                if (user == null)
                {
                    message = "No login was found for the customer.";
                    return false;
                }
                if (updateEmail) _emails[user] = newEmail;
                if (updatePassword) _passwords[user] = newPassword;
            }
            if (updateUserName && !UpdateSSOUserName(updateEmail ? newEmail : currentEmail, newUserName))
            {
                message = "The user name " + newUserName + " is already in use.";
                return false;
            }
            return true;
        }

        public bool DoesUserExist(string userName)
        {
            lock (_logins) return userName != null && _logins.ContainsKey(userName);
        }

        /// <summary>Clears the password of the login with that e-mail address (no mail is sent here).</summary>
        public bool SSOResetPAssword(string email)
        {
            lock (_logins)
            {
                string user = UserByEmail(email);
                if (user != null) _passwords.Remove(user);
                return user != null;
            }
        }

        public bool SSOResetPAsswordByUserName(string email, string userName)
        {
            lock (_logins)
            {
                bool found = userName != null && _emails.ContainsKey(userName) && string.Equals(_emails[userName], email, StringComparison.OrdinalIgnoreCase);
                if (found) _passwords.Remove(userName);
                return found;
            }
        }

        /// <summary>"Y" or "true" (the flag as a boolean) disables the login, anything else enables it.</summary>
        public bool SSOEnableDisableAccount(string userName, string disableFlagValue)
        {
            lock (_logins)
            {
                if (userName == null || !_logins.ContainsKey(userName)) return false;
                bool disable;
                if (disableFlagValue == "Y" || bool.TryParse(disableFlagValue, out disable) && disable) _disabled.Add(userName); else _disabled.Remove(userName);
                return true;
            }
        }

        public bool VendorSSOCustomerIdentifierSet(string customerToken, string customerIdentifier)
        {
            lock (_logins) _tokens[customerToken] = customerIdentifier;
            return true;
        }
    }
}

namespace TIMSS.SSOWebService
{
    public class SSOCustomerGetResult
    {
        public bool UserExists { get; set; }
        public string UserName { get; set; }
        public string Email { get; set; }
        public bool DisableAccountFlag { get; set; }
    }

    public class SSODeleteDuplicateCustomerResult
    {
        public bool Success { get; set; }
        public string Message { get; set; }
    }
}
