using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;

namespace Milerel.Web.Common.State.Impl
{
    /// <summary>
    /// A <see cref="ISessionState"/> implementation that is
    /// backed by the <see cref="System.Web.SessionState.HttpSessionState"/> class.
    /// </summary>
    public class HttpSessionState : ISessionState
    {
        /// <summary>
        /// The context is captured once at construction, so the instance belongs to the request
        /// that created it. If session state is off for that request, Session is null and every
        /// member throws.
        /// </summary>
        private readonly HttpContext _context = HttpContext.Current;


        public HttpSessionState()
        {
        }

        /// <summary>
        /// Returns the object stored in state under the
        /// the given key.
        /// </summary>
        /// <typeparam name="T" >
        /// Type of the datatype to be returned.
        /// </typeparam>
        /// <returns>
        /// Returns the object stored in state by its type and key.
        /// </returns>
        public T Get<T>()
        {
            return Get<T>(null);
        }
        /// <summary>
        /// Returns the object stored in state under the
        /// the given key.
        /// </summary>
        /// <typeparam name="T" >
        /// Type of the datatype to be returned.
        /// </typeparam>
        /// <param name="key"> The key used to lookup the data.</param>
        /// <returns>
        /// Returns the object stored in state by its type and key.
        /// </returns>
        public T Get<T>(object key)
        {
            var fullKey = key.BuildFullKey<T>();
            // Locking on the session's SyncRoot serializes readers and writers in the same
            // session. A missing key yields null, and the cast to a value type T then throws.
            lock (_context.Session.SyncRoot)
            {
                return (T)_context.Session[fullKey];
            }
        }

        /// <summary>
        /// Places the passed object in state under the specified key.
        /// </summary>
        /// <typeparam name="T"> Type of the data to be stored.</typeparam>
        /// <param name="instance">The instance to be stored.</param>
        public void Put<T>(T instance)
        {
            Put(null, instance);
        }
        /// <summary>
        /// Places the passed object in state under the specified key.
        /// </summary>
        /// <typeparam name="T"> Type of the data to be stored.</typeparam>
        /// <param name="key"> The lookup key used to store the data.</param>
        /// <param name="instance">The instance to be stored.</param>
        public void Put<T>(object key, T instance)
        {
            var fullKey = key.BuildFullKey<T>();
            lock (_context.Session.SyncRoot)
            {
                _context.Session[fullKey] = instance;
            }
        }


        /// <summary>
        /// Removes the object keyed by the given type from state.
        /// </summary>
        /// <typeparam name="T"> Type of the data to be removed. </typeparam>
        public void Remove<T>()
        {
            Remove<T>(null);
        }
        /// <summary>
        /// Removes the object keyed by the given type from state.
        /// </summary>
        /// <typeparam name="T"> Type of the data to be removed. </typeparam>
        /// <param name="key"> The key used to lookup the data.</param>
        public void Remove<T>(object key)
        {
            var fullKey = key.BuildFullKey<T>();
            lock (_context.Session.SyncRoot)
            {
                _context.Session.Remove(fullKey);
            }
        }

        /// <summary>
        /// Clears all state information stored in the underlying
        /// repository.
        /// </summary>
        public void Clear()
        {
            // Removes every session entry, including ones not put through this class.
            _context.Session.Clear();
        }

        public List<string> GetAllKeys()
        {
            // Returns a copied list. Later changes to the session do not alter it.
            return _context.Session.Keys.Cast<string>().ToList<string>();
        }

    }
}
