/*
 * Returns the running web application's physical bin directory from HttpRuntime.BinDirectory and
 * logs it at debug level on each call.
 */
using Milerel.Logging;
using System.Web;
using System.Web.Compilation;
using System.Web.Hosting;

namespace Milerel.Web.Common.Infrastructure
{
    public class BaseAssemblyLoader
    {
        private static Logger _logger = LogManager.GetCurrentClassLogger();
        
        public static string GetBinFolderPath()
        {
            string binFolder = HttpRuntime.BinDirectory;
            _logger.Debug("Calculated Shell bin folder path: " + binFolder);
            return binFolder;
        }
    }
}
