// A stand-in for Microsoft.AspNet.Identity (not served): the user manager, which looks users up and
// checks passwords through the store the application supplies, and makes their sign-in identity.
using System;
using System.Security.Claims;
using System.Security.Cryptography;
using System.Threading.Tasks;

namespace Microsoft.AspNet.Identity
{
    public static class DefaultAuthenticationTypes
    {
        public const string ApplicationCookie = "ApplicationCookie";
        public const string ExternalCookie = "ExternalCookie";
    }

    public class UserManager<TUser, TKey> where TUser : class, IUser<TKey>
    {
        public UserManager(IUserStore<TUser, TKey> store)
        {
            if (store == null) throw new ArgumentNullException("store");
            Store = store;
        }

        protected internal IUserStore<TUser, TKey> Store { get; set; }

        public virtual Task<TUser> FindByNameAsync(string userName)
        {
            return Store.FindByNameAsync(userName);
        }

        /// <summary>The user of that name when the password is right, else null.</summary>
        public virtual async Task<TUser> FindAsync(string userName, string password)
        {
            TUser user = await FindByNameAsync(userName);
            return user != null && await CheckPasswordAsync(user, password) ? user : null;
        }

        /// <summary>
        /// Checks the password against the hash the store keeps: base64 of a 16-byte salt followed by
        /// the 32-byte PBKDF2 (HMAC-SHA1, 1000 rounds) of the password under that salt.
        /// </summary>
        public virtual async Task<bool> CheckPasswordAsync(TUser user, string password)
        {
            var store = Store as IUserPasswordStore<TUser, TKey>;
            if (store == null) throw new NotSupportedException("The user store keeps no passwords.");
            if (user == null || password == null) return false;
            byte[] hash;
            try
            {
                hash = Convert.FromBase64String(await store.GetPasswordHashAsync(user) ?? "");
            }
            catch (FormatException)
            {
                return false;
            }
            if (hash.Length != 48) return false;
            byte[] salt = new byte[16];
            Array.Copy(hash, salt, 16);
            byte[] subkey;
            using (var pbkdf2 = new Rfc2898DeriveBytes(password, salt, 1000))
            {
                subkey = pbkdf2.GetBytes(32);
            }
            int difference = 0;
            for (int i = 0; i < 32; i++)
            {
                difference |= subkey[i] ^ hash[16 + i];
            }
            return difference == 0;
        }

        /// <summary>
        /// The user's identity of the given authentication type, with the user's id and name as claims.
        /// </summary>
        public virtual Task<ClaimsIdentity> CreateIdentityAsync(TUser user, string authenticationType)
        {
            if (user == null) throw new ArgumentNullException("user");
            var identity = new ClaimsIdentity(authenticationType, ClaimTypes.Name, ClaimTypes.Role);
            identity.AddClaim(new Claim(ClaimTypes.NameIdentifier, Convert.ToString(user.Id)));
            identity.AddClaim(new Claim(ClaimTypes.Name, user.UserName));
            return Task.FromResult(identity);
        }
    }

    public class UserManager<TUser> : UserManager<TUser, string> where TUser : class, IUser<string>
    {
        public UserManager(IUserStore<TUser> store) : base(store)
        {
        }
    }
}
