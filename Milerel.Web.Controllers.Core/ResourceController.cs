/*
 * Serves JavaScript and CSS requests by searching configured directory layers in order; the first
 * layer that contains the requested file wins. The resolved app-relative path is cached for ten
 * minutes in HttpRuntime.Cache, and the request is handed to it with TransferResult. Misses return
 * 404 and are not cached. The controller also returns the JS configuration as JSON and, only with
 * debugging enabled, the environment configuration file.
 */
using Milerel.Web.Common;
using System.IO;
using System.Web;
using System.Web.Hosting;
using System.Web.Mvc;

namespace Milerel.Web.Controllers.Core
{
    public class ResourceController : Controller
    {
        /// <summary>
        /// The two prefixes keep JS and CSS cache entries apart when they share the same pathInfo.
        /// </summary>
        public static string jsPathPrefix = "jsPathPrefix_";
        public static string contentPathPrefix = "contentPathPrefix_";

        private string GetJSFileLayer(string pathInfo)
        {
            string relativePath;
            foreach (var scriptLayer in EnvironmentConfig.Instance.ScriptLayers)
            {
                // DebugMode decides whether each script layer is searched at its debug or its
                // release path.
                relativePath = EnvironmentConfig.Instance.JSConfig.DebugMode ? scriptLayer.DebugPath : scriptLayer.ReleasePath;

                if (IsInsideLayer(relativePath, pathInfo) && System.IO.File.Exists(HostingEnvironment.MapPath(string.Format("~/{0}/{1}", relativePath, pathInfo))))
                    return relativePath;
            }
            return null;
        }

        private static bool IsInsideLayer(string relativePath, string pathInfo)
        {
            // A trailing separator is appended to the root, so a layer at "js" does not match a
            // sibling folder "jsx". A pathInfo such as "../web.config" resolves outside the root
            // and returns false.
            string root = Path.GetFullPath(HostingEnvironment.MapPath(string.Format("~/{0}", relativePath))).TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar;
            string full = Path.GetFullPath(HostingEnvironment.MapPath(string.Format("~/{0}/{1}", relativePath, pathInfo)));
            return full.StartsWith(root, System.StringComparison.OrdinalIgnoreCase);
        }

        public virtual ActionResult JS(string pathInfo)
        {
            string key = jsPathPrefix + pathInfo;
            string transferFilePath = HttpRuntime.Cache[key] as string;
            if (!string.IsNullOrEmpty(transferFilePath))
                return new TransferResult(transferFilePath);

            //get the path of the JS file from any layer. start from first layer
            string layerRelativePath = GetJSFileLayer(pathInfo);

            //if file is not found in any layer, return not found
            if (string.IsNullOrEmpty(layerRelativePath))
                return HttpNotFound();

            transferFilePath = string.Format("~/{0}/{1}", layerRelativePath, pathInfo);

            //save to cache
            HttpRuntime.Cache.Insert(key, transferFilePath, null, System.DateTime.Now.AddMinutes(10), System.TimeSpan.Zero);
            return new TransferResult(transferFilePath);
        }

        private string GetContentFileLayer(string pathInfo)
        {
            //by default, always look for physical files
            string relativePath;
            foreach (var scriptLayer in EnvironmentConfig.Instance.ContentLayers)
            {
                // Content layers are always searched at their release path, whatever the debug
                // setting.
                relativePath = scriptLayer.ReleasePath;
                if (IsInsideLayer(relativePath, pathInfo) && System.IO.File.Exists(HostingEnvironment.MapPath(string.Format("~/{0}/{1}", relativePath, pathInfo))))
                    return relativePath;
            }
            return null;
        }

        public virtual ActionResult CSS(string pathInfo)
        {
            string key = contentPathPrefix + pathInfo;
            string transferFilePath = HttpRuntime.Cache[key] as string;
            if (!string.IsNullOrEmpty(transferFilePath))
                return new TransferResult(transferFilePath);

            //get the path of the content file from any layer. start from first layer
            string layerRelativePath = GetContentFileLayer(pathInfo);

            //if file is not found in any layer, return not found
            if (string.IsNullOrEmpty(layerRelativePath))
                return HttpNotFound();

            transferFilePath = string.Format("~/{0}/{1}", layerRelativePath, pathInfo);

            //save to cache
            HttpRuntime.Cache.Insert(key, transferFilePath, null, System.DateTime.Now.AddMinutes(10), System.TimeSpan.Zero);
            return new TransferResult(transferFilePath);
        }

        public virtual ActionResult JSConfig()
        {
            return Json(EnvironmentConfig.Instance.JSConfig, JsonRequestBehavior.AllowGet);
        }

        public virtual ActionResult EnvironmentConfiguration()
        {
            // Outside debugging the response is a 401, so the XML file is served only when
            // debugging is enabled.
            if (!HttpContext.IsDebuggingEnabled) return new HttpUnauthorizedResult();

            // The file location comes from the EnvironmentConfigPath app setting, defaulting to
            // "~/Config/Environment.xml".
            return File(HostingEnvironment.MapPath(Milerel.Web.Common.Utils.GetAppConfigValue<string>("EnvironmentConfigPath", "~/Config/Environment.xml")), "application/xml");
        }
    }
}
