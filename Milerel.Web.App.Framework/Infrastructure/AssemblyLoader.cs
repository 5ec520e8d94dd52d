/*
 * Loads the model, controller and repository assemblies and then initializes the API, once per
 * application domain, from a static constructor that runs when the class is first used.
 */
using Milerel.Logging;
using Milerel.Web.Common.Infrastructure;

namespace Milerel.Web.App.Framework.Infrastructure
{
    public class AssemblyLoader
    {
        private static Logger _logger = LogManager.GetCurrentClassLogger();

        static object synclockLoadAssemblies = new object();

        static AssemblyLoader()
        {
            if (synclockLoadAssemblies != null)
            {
                lock (synclockLoadAssemblies)
                {
                    if (synclockLoadAssemblies != null)
                    {
                        // Clearing the lock object marks the work as started, so the checks above
                        // skip it if this code is reached again.
                        synclockLoadAssemblies = null;

                        ModelAssemblyLoader.Initialize();

                        ControllerAssemblyLoader.Initialize();

                        RepositoryAssemblyLoader.Initialize();
                        APIConfig.Initialize();
                    }
                }
            }
        }
    }
}
