using System;
using System.Web.Caching;
using System.Configuration;
using System.IO;
using Milerel.Logging;
using System.Web;

namespace Milerel.Web.Common.State.Impl.HTTRuntimeCache
{
    /// <summary>
    /// implementation of cache using http context
    /// </summary>
    public class ContextCache : ICacheState
    {
        /// <summary>
        /// logger object
        /// </summary>
        private static Logger _logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// The appSettings key whose value names a file; when that file exists, every entry is
        /// inserted with a dependency on it, so touching the file evicts all of them.
        /// </summary>
        private const string MONITORED_FILE_PATH_FOR_CACHE_EXPIRATION = "CacheFilePath";

        /// <summary>
        /// fetch from cache using type name as key
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <returns></returns>
        public T Get<T>() where T : class
        {
            // The key is the short type name, so two types with the same name in different
            // namespaces share one slot and overwrite each other.
            return this.Get<T>(typeof(T).Name);
        }

        /// <summary>
        /// fetch from cache using specific cacheKey
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="cacheKey"></param>
        /// <returns></returns>
        public T Get<T>(string cacheKey) where T : class
        {
            _logger.Debug(string.Format("Trying to fetch key - {0} from HttpRuntime cache", cacheKey));
            Object cachedValue = null;
            // A missing key and a stored null are indistinguishable here; both come back as
            // default(T).
            cachedValue = HttpRuntime.Cache[cacheKey];
            if (cachedValue == null)
            {
                return default(T);
            }
            else
            {
                // A direct cast, so an entry stored under the same key by a different type throws
                // InvalidCastException rather than returning null.
                return (T)cachedValue;
            }
        }

        /// <summary>
        /// put objects in cache using type name as key
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="value"></param>
        public void Put<T>(T value) where T : class
        {
            this.Put<T>(typeof(T).Name, value);
        }

        /// <summary>
        /// put objects in cache using cacheKey as key
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="cacheKey"></param>
        /// <param name="value"></param>
        public void Put<T>(string cacheKey, T value) where T : class
        {
            // With neither absolute nor sliding expiration, the entry lives until it is removed,
            // the app recycles, memory pressure evicts it, or the monitored file changes.
            this.Put<T>(cacheKey, value, Cache.NoAbsoluteExpiration, Cache.NoSlidingExpiration);
        }

        /// <summary>
        /// put objects in cache using cacheKey as key with absolute Expiration time
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="cacheKey"></param>
        /// <param name="value"></param>
        /// <param name="absoluteExpiration"></param>
        public void Put<T>(string cacheKey, T value, DateTime absoluteExpiration) where T : class
        {
            this.Put<T>(cacheKey, value, absoluteExpiration, Cache.NoSlidingExpiration);
        }

        /// <summary>
        /// put objects in cache using cacheKey as key with absolute and sliding Expiration time
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="cacheKey"></param>
        /// <param name="value"></param>
        /// <param name="absoluteExpiration"></param>
        /// <param name="slidingExpiration"></param>
        public void Put<T>(string cacheKey, T value, DateTime absoluteExpiration, TimeSpan slidingExpiration) where T : class
        {
            // The setting is re-read on every Put, so a changed value applies to later insertions
            // without a restart.
            string monitoredFilePath = System.Configuration.ConfigurationManager.AppSettings[MONITORED_FILE_PATH_FOR_CACHE_EXPIRATION];
            // The file must exist at insert time; if it is missing or unset, the entry is stored
            // with no dependency.
            if(!string.IsNullOrEmpty(monitoredFilePath) && File.Exists(monitoredFilePath))
            {
                HttpRuntime.Cache.Insert(cacheKey, value, new CacheDependency(monitoredFilePath), absoluteExpiration, slidingExpiration);
            }
            else
            {
                HttpRuntime.Cache.Insert(cacheKey, value, null, absoluteExpiration, slidingExpiration);
                _logger.Debug(string.Format("Saved key - {0} and object type - {1} in HttpRuntime cache.", cacheKey, value.GetType()));
            }
        }

        /// <summary>
        /// remove object from cache
        /// </summary>
        /// <typeparam name="T"></typeparam>
        public void Remove<T>() where T : class
        {
            Remove(typeof(T).Name);
        }

        /// <summary>
        /// remove object from cache
        /// </summary>
        /// <param name="cacheKey"></param>
        public void Remove(string cacheKey)
        {
            HttpRuntime.Cache.Remove(cacheKey);
            _logger.Debug(string.Format("Removing key -{0} from HttpRuntime cache.",cacheKey));
        }
    }
}
