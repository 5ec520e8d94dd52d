using System;
using System.Web;

namespace Milerel.Web.Common.State.Impl
{
    public static class Utils
    {
        /// <summary>
        /// Builds the lookup key from the given key object, or from the
        /// fully qualified name of the type denoted by <code>T</code>
        /// when no key object is given.
        /// </summary>
        /// <typeparam name="T">
        /// Type of object to which the key will be bound.
        /// </typeparam>
        /// <param name="userKey">
        /// The key object.
        /// </param>
        /// <returns>A key string.</returns>

        public static string BuildFullKey<T>(this object userKey)
        {
            // With no key, the name of T is used; for T = string that is "System.String". With a
            // key, only key.ToString() counts and T is ignored. So Put<int>("x", 5) and
            // Get<string>("x") use the same slot.
            return userKey == null ? typeof(T).FullName : userKey.ToString();
        }
    }
}
