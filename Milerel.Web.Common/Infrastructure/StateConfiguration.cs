using Milerel.Logging;
using Milerel.Web.Common.State;
using System;
using System.Reflection;
using Unity;
using Unity.Resolution;
using Milerel.Web.Common.State.Impl.BOCPersistence;
using Milerel.Web.Common.State.Impl.LocalMemoryPersistence;

namespace Milerel.Web.Common.Infrastructure
{
    /// <summary>
    /// Resolves each configured state store once at startup and records its concrete type for later
    /// code that needs to know which implementation the container chose.
    /// </summary>
    public class StateConfiguration
    {
        private static Logger _logger = LogManager.GetCurrentClassLogger();
        private static object syncLock = new object();
        private static bool initialized = false;
        private static Type resolvedICacheStateType = null;
        private static Type resolvedILocalStateType = null;
        private static Type resolvedIApplicationStateType = null;
        private static Type resolvedIStateType = null;
        private static Type resolvedIBocStateType = null;

        /// <summary>
        /// exposed to download service to determine the actual state type that will be used by repository
        /// the state type identified in unity configuration file, whether we use ICacheState, ILocalState or IApplicationState
        /// </summary>
        public static Type ResolvedICacheStateType { get { return resolvedICacheStateType; } }

        /// <summary>
        /// exposed to download service to determine the actual state type that will be used by repository
        /// the state type identified in unity configuration file, whether we use ICacheState, ILocalState or IApplicationState
        /// </summary>
        public static Type ResolvedILocalStateType { get { return resolvedILocalStateType; } }


        /// <summary>
        /// exposed to download service to determine the actual state type that will be used by repository
        /// the state type identified in unity configuration file, whether we use ICacheState, ILocalState or IApplicationState
        /// </summary>
        public static Type ResolvedIApplicationStateType { get { return resolvedIApplicationStateType; } }

        /// <summary>
        /// exposed to download service to determine the actual state type that will be used by repository
        /// the state type identified in unity configuration file, whether we use ICacheState, ILocalState or IApplicationState
        /// </summary>
        public static Type ResolvedIStateType { get { return resolvedIStateType; } }

        /// <summary>
        /// exposed mainly to be used in extensions/ActiveItemState to prep the unity bootstrap
        /// </summary>
        public static Type ResolvedIBocStateType { get { return resolvedIBocStateType; } }

        /// <summary>
        /// when a client uses this class library, he must pass one of the following entries in the key attribute of the unity's web.config element
        /// - LocalState
        /// - ContextCache
        /// - ApplicationState
        /// </summary>
        public static IState GetStateInstance()
        {            
            // Requires Initialize to have run; before that ResolvedIStateType is null and
            // resolution fails.
            return (IState)UnityConfig.GetConfiguredContainer().Resolve(ResolvedIStateType, "State", new ParameterOverride("configObj", BocConfigSection.BocStateConfig));
        }

        public static void Initialize()
        {
            if (syncLock != null)
            {
                lock (syncLock)
                {
                    if (!initialized)
                    {
                        // Set before resolving, so a configuration error is thrown once and later
                        // calls do not retry.
                        initialized = true;
                        var thisAssembly = Assembly.GetExecutingAssembly();

                        _logger.Debug("Fetching Unity configuration..");
                        IUnityContainer container = UnityConfig.GetConfiguredContainer();


                        _logger.Debug("Trying to resolve ICacheState..");
                        // Interface types are looked up by name in this assembly; each resolve
                        // uses a fixed registration name, so the config must register all three
                        // named stores.
                        var type = thisAssembly.GetType("Milerel.Web.Common.State.ICacheState");
                        var objICacheState = container.Resolve(type, "ContextCache");
                        if (objICacheState == null) throw new System.Exception("Unable to resolve ICacheState..Check Unity configuration in web.config ..");
                        resolvedICacheStateType = objICacheState.GetType();
                        _logger.Debug(String.Format("resolved ICacheState as '{0}'", objICacheState.GetType().ToString()));

                        _logger.Debug("Trying to resolve ILocalState..");
                        type = thisAssembly.GetType("Milerel.Web.Common.State.ILocalState");
                        var objILocalState = container.Resolve(type, "LocalState");
                        if (objILocalState == null) throw new System.Exception("Unable to resolve ILocalState..Check Unity configuration in web.config ..");
                        resolvedILocalStateType = objILocalState.GetType();
                        _logger.Debug(String.Format("resolved ILocalState as '{0}'", objILocalState.GetType().ToString()));

                        _logger.Debug("Trying to resolve IApplicationState..");
                        type = thisAssembly.GetType("Milerel.Web.Common.State.IApplicationState");
                        var objIApplicationState = container.Resolve(type, "ApplicationState");
                        if (objIApplicationState == null) throw new System.Exception("Unable to resolve IApplicationState..Check Unity configuration in web.config ..");
                        resolvedIApplicationStateType = objIApplicationState.GetType();
                        _logger.Debug(String.Format("resolved IApplicationState as '{0}'", objIApplicationState.GetType().ToString()));

                        _logger.Debug("Trying to resolve IBocState..");
                        type = thisAssembly.GetType("Milerel.Web.Common.State.IBocState");
                        // The registration name comes from ProviderType in the state config
                        // section, so that value picks the store implementation.
                        var objBocState = container.Resolve(type, BocConfigSection.BocStateConfig.ProviderType, new ParameterOverride("configObj", BocConfigSection.BocStateConfig));
                        if (objBocState == null) throw new System.Exception("Unable to resolve IBocState..Check Unity configuration in web.config ..");
                        resolvedIBocStateType = objBocState.GetType();
                        _logger.Debug(String.Format("resolved IBocState '{0}'", objBocState.GetType().ToString()));


                        _logger.Debug("Trying to resolve IState..");
                        type = thisAssembly.GetType("Milerel.Web.Common.State.IState");
                        // IState is resolved last, after the more specific stores, and takes the
                        // same config object that GetStateInstance passes later.
                        var objState = container.Resolve(type, "State", new ParameterOverride("configObj", BocConfigSection.BocStateConfig));
                        if (objState == null) throw new System.Exception("Unable to resolve IState..Check Unity configuration in web.config ..");
                        resolvedIStateType = objState.GetType();
                        _logger.Debug(String.Format("resolved IState as '{0}'", objState.GetType().ToString()));

                        _logger.Debug("State Configuration loaded successfully..\n");
                    }
                }
            }
        }
    }

}
