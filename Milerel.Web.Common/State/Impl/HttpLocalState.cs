using System;
using System.Web;

namespace Milerel.Web.Common.State.Impl
{
    /// <summary>
    /// A <see cref="ILocalState"/> implementation that is
    /// is backed by the <see cref="HttpContext.Items"/>
    /// collection which is local to the current request.
    /// </summary>
    public class HttpLocalState : ILocalState
    {
        private readonly System.Collections.Hashtable _state;


        /// <summary>
        /// All instances within one request share one Hashtable stored in HttpContext.Items under
        /// this class's full name. The first construction in a request creates it. Constructing
        /// outside a request throws NullReferenceException, because HttpContext.Current is null
        /// there.
        /// </summary>
        public HttpLocalState()
        {
            _state = HttpContext.Current.Items[typeof(HttpLocalState).FullName] as System.Collections.Hashtable;
            if (_state == null)
                HttpContext.Current.Items[typeof(HttpLocalState).FullName] = _state = new System.Collections.Hashtable();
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
            // There is no locking because the table belongs to a single request. A missing key
            // yields null, and when T is a value type the cast then throws NullReferenceException.
            return (T)_state[key.BuildFullKey<T>()];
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
            _state[key.BuildFullKey<T>()] = instance;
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
            _state.Remove(key.BuildFullKey<T>());
        }

        /// <summary>
        /// Clears all state information stored in the underlying
        /// repository.
        /// </summary>
        public void Clear()
        {
            // Empties only this class's table. Other entries in HttpContext.Items are untouched.
            _state.Clear();
        }
    }

}
