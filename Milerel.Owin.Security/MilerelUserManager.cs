/*
 * Wraps the identity user manager so that lookups by name, and by name and password, go to the
 * repository instead of the store.
 */
using Microsoft.AspNet.Identity;
using Microsoft.AspNet.Identity.Owin;
using Owin;
using System.Security.Claims;
using System.Threading.Tasks;

namespace Milerel.Owin.Security
{
    public class MilerelUserManager : UserManager<MilerelUser>
    {
        public MilerelUserManager(IUserStore<MilerelUser> store)
            : base(store)
        {
        }

        /// <summary>
        /// Parameterless factory that pairs the manager with a new store, the same pairing
        /// SignInAsync builds by hand.
        /// </summary>
        public static MilerelUserManager Create()
        {
            return new MilerelUserManager(new MilerelUserStore());
        }

        /// <summary>
        /// Passes both name and password to the repository, so the store's password hash is not
        /// consulted here.
        /// </summary>
        public override async Task<MilerelUser> FindAsync(string userName, string password)
        {
            MilerelRepository milerelRepo = new MilerelRepository();
            return await milerelRepo.FindUserAsync(userName, password);
        }

        public override async Task<MilerelUser> FindByNameAsync(string userName)
        {
            MilerelRepository milerelRepo = new MilerelRepository();
            return await milerelRepo.FindByNameAsync(userName);
        }
    }
}
