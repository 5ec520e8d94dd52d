/*
 * Process-wide cache of DataServiceUser objects keyed by user id, held in one static
 * ConcurrentDictionary so that several threads can read and write it. Callers add entries through
 * the exposed dictionary, while GetUserData and IsUserInCache only read.
 */
using System.Collections.Concurrent;

namespace Milerel.DataServices.Common.Interfaces
{
    /// <summary>
    /// Caches the data service users by their user id.
    /// </summary>
    public class DataServicesUserCache
    {
        static ConcurrentDictionary<string, DataServiceUser> dataServiceUsers = new ConcurrentDictionary<string, DataServiceUser>();
        public static ConcurrentDictionary<string, DataServiceUser> DataServiceUsers
        {
            get { return dataServiceUsers; }
        }

        public static DataServiceUser GetUserData(string UserId)
        {
            DataServiceUser DSU;
            // An unknown id returns null, and a null id makes ConcurrentDictionary throw
            // ArgumentNullException.
            if (DataServiceUsers.TryGetValue(UserId, out DSU))
            {
                return DSU;
            }
            else
                return null;
        }

        public static bool IsUserInCache(string UserId)
        {
            return DataServiceUsers.ContainsKey(UserId);
        }
    }
}
