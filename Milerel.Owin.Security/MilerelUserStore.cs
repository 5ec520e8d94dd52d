/*
 * Supplies the user, password and lockout store interfaces the identity user manager requires.
 * Lookup by id or name through the class itself returns a new user with only Id and UserName set,
 * whatever argument is passed. Lockout is reported as disabled, and the password hash comes from a
 * private helper that returns a fixed string. Most other members throw NotImplementedException, so
 * a manager operation that reaches them raises that exception.
 */
using Microsoft.AspNet.Identity;
using System.Threading.Tasks;
using System.Security.Claims;
using System.Collections.Generic;
using System.Collections.Concurrent;
using System;

namespace Milerel.Owin.Security
{
    public class MilerelUserStore : IUserStore<MilerelUser>, IUserPasswordStore<MilerelUser, string>, IUserLockoutStore<MilerelUser, string>
    {
        public Task CreateAsync(MilerelUser user)
        {
            throw new NotImplementedException();
        }

        public Task DeleteAsync(MilerelUser user)
        {
            throw new NotImplementedException();
        }

        public void Dispose()
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Ignores userId, and every call returns a new instance; all fields other than Id and
        /// UserName keep their defaults (false, zero or null).
        /// </summary>
        public async Task<MilerelUser> FindByIdAsync(string userId)
        {
            MilerelUser user = new MilerelUser
            {
                Id = "testid",
                UserName = "testusername",
            };

            return user;
        }

        public async Task<MilerelUser> FindByNameAsync(string userName)
        {
            MilerelUser user = new MilerelUser
            {
                Id = "testid",
                UserName = "testusername",
            };

            return user;
        }

        public Task UpdateAsync(MilerelUser user)
        {
            throw new NotImplementedException();
        }

        public Task<int> GetAccessFailedCountAsync(MilerelUser user)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Always false, so the manager's IsLockedOutAsync returns false without reading the
        /// lockout end date.
        /// </summary>
        public Task<bool> GetLockoutEnabledAsync(MilerelUser user)
        {
            return Task.Factory.StartNew(() => false);
        }


        public Task<DateTimeOffset> GetLockoutEndDateAsync(MilerelUser user)
        {
            throw new NotImplementedException();
        }

        public Task<int> IncrementAccessFailedCountAsync(MilerelUser user)
        {
            throw new NotImplementedException();
        }

        public Task ResetAccessFailedCountAsync(MilerelUser user)
        {
            throw new NotImplementedException();
        }

        public Task SetLockoutEnabledAsync(MilerelUser user, bool enabled)
        {
            throw new NotImplementedException();
        }

        public Task SetLockoutEndDateAsync(MilerelUser user, DateTimeOffset lockoutEnd)
        {
            throw new NotImplementedException();
        }

        public Task<MilerelUser> FindByIdAsync(object userId)
        {
            throw new NotImplementedException();
        }

        public Task<MilerelUser> FindByIdAsync(int userId)
        {
            throw new NotImplementedException();
        }

        public Task SetPasswordHashAsync(MilerelUser user, string passwordHash)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Runs the helper on the thread pool and returns the same value for every user.
        /// </summary>
        public async Task<string> GetPasswordHashAsync(MilerelUser user)
        {
            return await Task.Run(() => GetPwdHash());
        }

        public Task<bool> HasPasswordAsync(MilerelUser user)
        {
            throw new NotImplementedException();
        }

        string GetPwdHash()
        {
            return "dummy";
        }

        public Task<IList<Claim>> GetClaimsAsync(MilerelUser user)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Explicit interface implementation: calls made through IUserStore, as the base
        /// UserManager makes them, land here rather than on the public FindByIdAsync above.
        /// </summary>
        Task<MilerelUser> IUserStore<MilerelUser, string>.FindByIdAsync(string userId)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Lookup by name is split the same way; MilerelUserManager overrides FindByNameAsync, so
        /// its own lookups go to the repository instead.
        /// </summary>
        Task<MilerelUser> IUserStore<MilerelUser, string>.FindByNameAsync(string userName)
        {
            throw new NotImplementedException();
        }

        public Task AddClaimAsync(MilerelUser user, Claim claim)
        {
            throw new NotImplementedException();
        }

        public Task RemoveClaimAsync(MilerelUser user, Claim claim)
        {
            throw new NotImplementedException();
        }
    }
}
