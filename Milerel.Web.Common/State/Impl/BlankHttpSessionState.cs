using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;

namespace Milerel.Web.Common.State.Impl
{
    /// <summary>
    /// A <see cref="ISessionState"/> implementation that performs 
    /// No Operations (NoOp) for all ISessionState methods
    /// </summary>
    public class BlankHttpSessionState : ISessionState
    {
        private readonly HttpContext _context = HttpContext.Current;


        /// <summary>
        /// Nothing is written to the session, so no session data is created.
        /// </summary>
        public BlankHttpSessionState()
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
            return default(T);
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
            return default(T);
        }

        /// <summary>
        /// Places the passed object in state under the specified key.
        /// </summary>
        /// <typeparam name="T"> Type of the data to be stored.</typeparam>
        /// <param name="instance">The instance to be stored.</param>
        public void Put<T>(T instance)
        {
        }
        /// <summary>
        /// Places the passed object in state under the specified key.
        /// </summary>
        /// <typeparam name="T"> Type of the data to be stored.</typeparam>
        /// <param name="key"> The lookup key used to store the data.</param>
        /// <param name="instance">The instance to be stored.</param>
        public void Put<T>(object key, T instance)
        {
        }


        /// <summary>
        /// Removes the object keyed by the given type from state.
        /// </summary>
        /// <typeparam name="T"> Type of the data to be removed. </typeparam>
        public void Remove<T>()
        {
        }
        /// <summary>
        /// Removes the object keyed by the given type from state.
        /// </summary>
        /// <typeparam name="T"> Type of the data to be removed. </typeparam>
        /// <param name="key"> The key used to lookup the data.</param>
        public void Remove<T>(object key)
        {
        }

        /// <summary>
        /// Clears all state information stored in the underlying
        /// repository.
        /// </summary>
        public void Clear()
        {
        }

        /// <summary>
        /// Returns null rather than an empty list. Callers must check for null before enumerating,
        /// which is unlike HttpSessionState, where a list is always returned.
        /// </summary>
        public List<string> GetAllKeys()
        {
            return null;
        }

    }
}
