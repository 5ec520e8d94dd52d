/*
 * Initializes the shared state configuration at startup, logging and rethrowing any failure; the
 * controller factory later takes a state instance from StateConfiguration for each BaseController
 * it creates.
 */
using Milerel.Logging;
using Milerel.Web.Common;
using Milerel.Web.Common.Infrastructure;
using System;

namespace Milerel.Web.App.Framework.Infrastructure
{
    public static class StateConfigInitializer
    {
        private static Logger _logger = LogManager.GetCurrentClassLogger();

        public static void Initialize()
        {
            try
            {
                StateConfiguration.Initialize();
            }
            catch (Exception ex)
            {
                _logger.Error("ERROR: StateConfigInitializer threw an exception\n " + ex.GetMessages());
                throw;
            }
        }
    }
}
