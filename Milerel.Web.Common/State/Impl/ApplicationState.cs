using System;
using System.Web;

namespace Milerel.Web.Common.State.Impl
{
    /// <summary>
    /// An <see cref="IApplicationState"/> implementation that is
    /// backed by an in-memory Hashtable.
    /// </summary>
    public class ApplicationState : IApplicationState
    {
        /// <summary>
        /// Each instance has its own Hashtable, but the lock below is static. All instances
        /// therefore serialize through one lock even though their stores are separate.
        /// </summary>
        private readonly System.Collections.Hashtable _applicationState = new System.Collections.Hashtable();
        private static readonly object _syncRoot = new object();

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
            // A null key stores under the full name of T, so each type has one unnamed slot.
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
            lock (_syncRoot)
            {
                // A missing key yields null. When T is a value type, the cast then throws
                // NullReferenceException. A value stored under the same key with another type
                // throws InvalidCastException.
                return (T)_applicationState[key.BuildFullKey<T>()];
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
            lock (_syncRoot)
            {
                // Overwrites any existing entry. Explicit keys share the key space with type-name
                // keys, so a key equal to a type's full name refers to that type's slot.
                _applicationState[key.BuildFullKey<T>()] = instance;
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
            lock (_syncRoot)
            {
               _applicationState.Remove(key.BuildFullKey<T>());
            }
        }

        /// <summary>
        /// Clears all state information stored in the underlying
        /// repository.
        /// </summary>
        public void Clear()
        {
            lock (_syncRoot)
            {
                _applicationState.Clear();
            }
        }

    }
}
