/*
 * Runs ControllerAssemblyLoader.RegisterAreas at most once per process, using syncLock both as the
 * lock and as the flag showing that registration has not happened yet.
 */
using Milerel.Logging;
using System.Web.Mvc;

namespace Milerel.Web.Common.Infrastructure
{
    public class AreaRegistration
    {
        private static Logger _logger = LogManager.GetCurrentClassLogger();
        private static object syncLock = new object();

        public static void RegisterAll()
        {
            object currentLock = AreaRegistration.syncLock;
            if (currentLock != null)
            {
                lock (currentLock)
                {
                    if (AreaRegistration.syncLock != null)
                    {
                        // Cleared before the call, so if RegisterAreas throws, later callers do
                        // not retry it.
                        AreaRegistration.syncLock = null;
                        ControllerAssemblyLoader.RegisterAreas();
                    }
                }
            }
        }
    }
}
