using System.Collections.Concurrent;

namespace Milerel.Web.Common.State.Impl.LocalMemoryPersistence
{
    /// <summary>
    /// Keeps business-object state in this process's memory, shared by all instances, so it
    /// lasts until the application stops. Set writes at once, so Save has nothing left to write.
    /// </summary>
    public class LocalMemoryBocState : IBocState
    {
        private static readonly ConcurrentDictionary<string, object> Items = new ConcurrentDictionary<string, object>();

        public void Set<T>(string key, T boc)
        {
            // As in AdoBocState, a null or empty key, or a null object, is ignored.
            if (string.IsNullOrEmpty(key) || boc == null)
                return;
            Items[key] = boc;
        }

        public T Get<T>(string key)
        {
            object item;
            return Items.TryGetValue(key, out item) && item is T ? (T)item : default(T);
        }

        public void Save()
        {
        }

        public void Remove(string key)
        {
            object item;
            Items.TryRemove(key, out item);
        }

        public bool ContainsKey<T>(string key)
        {
            return Items.ContainsKey(key);
        }
    }
}
