using System;
using System.Collections.Generic;

namespace Milerel.Web.Common.State
{
    /// <summary>
    /// The state a controller, repository or action works with; Session keeps business objects
    /// and view models between requests.
    /// </summary>
    public interface IState
    {
        IBocState Session { get; }
    }

    /// <summary>
    /// Business-object state kept under string keys; Save makes the changes lasting.
    /// </summary>
    public interface IBocState
    {
        void Set<T>(string key, T boc);
        T Get<T>(string key);
        void Save();
        void Remove(string key);
        bool ContainsKey<T>(string key);
    }

    /// <summary>
    /// The "MilerelBocState" settings: the registration name of the store, its connection string
    /// and the timeout given to saved items.
    /// </summary>
    public interface IBocConfigSection
    {
        string ProviderType { get; set; }
        string ConnectionString { get; set; }
        string TimeOut { get; set; }
    }

    /// <summary>
    /// State kept for the current request only.
    /// </summary>
    public interface ILocalState
    {
        T Get<T>();
        T Get<T>(object key);
        void Put<T>(T instance);
        void Put<T>(object key, T instance);
        void Remove<T>();
        void Remove<T>(object key);
        void Clear();
    }

    /// <summary>
    /// State kept for the user's session.
    /// </summary>
    public interface ISessionState
    {
        T Get<T>();
        T Get<T>(object key);
        void Put<T>(T instance);
        void Put<T>(object key, T instance);
        void Remove<T>();
        void Remove<T>(object key);
        void Clear();
        List<string> GetAllKeys();
    }

    /// <summary>
    /// State shared by the whole application.
    /// </summary>
    public interface IApplicationState
    {
        T Get<T>();
        T Get<T>(object key);
        void Put<T>(T instance);
        void Put<T>(object key, T instance);
        void Remove<T>();
        void Remove<T>(object key);
        void Clear();
    }

    /// <summary>
    /// A cache of reference objects, keyed by type name or by a given key.
    /// </summary>
    public interface ICacheState
    {
        T Get<T>() where T : class;
        T Get<T>(string cacheKey) where T : class;
        void Put<T>(T value) where T : class;
        void Put<T>(string cacheKey, T value) where T : class;
        void Put<T>(string cacheKey, T value, DateTime absoluteExpiration) where T : class;
        void Put<T>(string cacheKey, T value, DateTime absoluteExpiration, TimeSpan slidingExpiration) where T : class;
        void Remove<T>() where T : class;
        void Remove(string cacheKey);
    }
}
