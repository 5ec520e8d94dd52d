/*
 * Triggers one-time infrastructure loading by creating an AssemblyLoader, whose static constructor
 * does the work, and logs any failure in detail before rethrowing it so startup does not carry on
 * half-initialized.
 */
using Milerel.Logging;
using Milerel.Web.Common;
using System;
using System.Reflection;

namespace Milerel.Web.App.Framework.Infrastructure
{
    public static class InfrastructureInitializer
    {
        private static Logger _logger = LogManager.GetCurrentClassLogger();

        public static void Initialize()
        {
            try
            {
                // The instance is never used; creating it is only what makes the static
                // constructor run.
                AssemblyLoader assemblyLoader = new AssemblyLoader();

            }
            catch (ReflectionTypeLoadException ex)
            {
                _logger.Error("ERROR: AssemblyLoader threw an exception of type: " + ex.ToString() + "\n " + ex.GetMessages());
                _logger.Error("ERROR: unable to execute InfrastructureInitializer.Initialize. Msg: ", ex);
                // Each loader exception holds the failure for one type that could not be loaded,
                // which the outer message does not show.
                ex.LoaderExceptions.ForEach(o => _logger.Error("Exception: ", o));
                throw;
            }
            catch (Exception ex)
            {
                _logger.Error("ERROR: AssemblyLoader threw an exception of type: " + ex.ToString() + "\n " + ex.GetMessages());
                _logger.Error("ERROR: unable to execute InfrastructureInitializer.Initialize. Msg: ", ex);
                throw;
            }
        }
    }
}
