using System;
using System.Web;

namespace Milerel.Web.Common.State.Impl
{
    /// <summary>
    /// A <see cref="IApplicationState"/> implementation that performs 
    /// No Operations (NoOp) for all IApplicationState methods
    /// </summary>
    public class BlankApplicationState : IApplicationState
    {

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
            // The same default is returned whatever was passed to Put before.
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

    }
}
