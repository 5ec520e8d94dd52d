/*
 * Connects MVC to the Unity container: Start swaps MVC's filter attribute provider for Unity's, so
 * filter attributes can have dependencies injected, and routes DependencyResolver to the
 * container; Shutdown disposes the container.
 */
using Unity.AspNet.Mvc;
using System.Linq;
using System.Web.Mvc;
using Milerel.Logging;
using Milerel.Web.Common.Infrastructure;

namespace Milerel.Web.App.Framework.Infrastructure
{
    public static class UnityWebActivator
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();

        public static void Start()
        {
            logger.Debug("UnityWebActivator.Start: Started..");
            var container = UnityConfig.GetConfiguredContainer();

            // First() throws if no FilterAttributeFilterProvider remains, for example when Start
            // runs a second time.
            FilterProviders.Providers.Remove(FilterProviders.Providers.OfType<FilterAttributeFilterProvider>().First());
            FilterProviders.Providers.Add(new UnityFilterAttributeFilterProvider(container));

            DependencyResolver.SetResolver(new UnityDependencyResolver(container));
            logger.Debug("UnityWebActivator.Start: Completed..");
        }
        public static void Shutdown()
        {
            logger.Debug("UnityWebActivator.Shutdown: Started..");
            var container = UnityConfig.GetConfiguredContainer();
            container.Dispose();
            logger.Debug("UnityWebActivator.Shutdown: Completed..");

        }
    }
}
