using System;
using System.Collections.Concurrent;
using System.Linq;
using System.Web;
using System.Web.Caching;

namespace Milerel.Web.Common.State.Impl.HTTRuntimeCache
{
    /// <summary>
    /// no-op implementation of cache that stores nothing
    /// </summary>
    public class BlankContextCache : ICacheState
    {
        /// <summary>
        /// fetch from cache using type name as key
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <returns></returns>
        public T Get<T>() where T : class
        {
            // Always returns null, so callers treat every lookup as a cache miss and must rebuild
            // the value themselves.
            return default(T);
        }

        /// <summary>
        /// fetch from cache using specific cacheKey
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="cacheKey"></param>
        /// <returns></returns>
        public T Get<T>(string cacheKey) where T : class
        {
            // Ignores cacheKey and returns null, so code written against ICacheState has to handle
            // a miss on every call.
            return default(T);
        }

        /// <summary>
        /// put objects in cache using type name as key
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="value"></param>
        public void Put<T>(T value) where T : class
        {
        }

        /// <summary>
        /// put objects in cache using cacheKey as key
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="cacheKey"></param>
        /// <param name="value"></param>
        public void Put<T>(string cacheKey, T value) where T : class
        {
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
        }

        /// <summary>
        /// remove object from cache
        /// </summary>
        /// <typeparam name="T"></typeparam>
        public void Remove<T>() where T : class
        {
        }

        /// <summary>
        /// remove object from cache
        /// </summary>
        /// <param name="cacheKey"></param>
        public void Remove(string cacheKey)
        {
        }
    }
}
