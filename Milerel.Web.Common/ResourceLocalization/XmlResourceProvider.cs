/*
 * Reads localized strings from XML files, one per view path or "Global", across the localization
 * layers listed in EnvironmentConfig, in their configured order. Each existing file adds its
 * /Resources/Resource entries to one case-insensitive dictionary, and a key found in a later layer
 * replaces the earlier value. Missing files are skipped, so the result is empty rather than null
 * when nothing is found.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Common.Infrastructure;
using System.IO;
using System.Xml;
using System.Web.Hosting;
using Milerel.Logging;
using Milerel.Web.Common.Infrastructure.ConfigSection;
using System.Web.Configuration;

namespace Milerel.Web.Common.ResourceLocalization
{
    /// <summary>
    /// XmlResourceProvider class
    /// </summary>
    public class XmlResourceProvider:IResourceProvider
    {

        private static Logger _logger = LogManager.GetCurrentClassLogger();
        
        /// <summary>
        /// Return the ResourceKey and LocalizedValues
        /// </summary>
        /// <param name="virtualPath">virtual Path</param> 
        /// <returns>Dictionary.</returns>
        public Dictionary<string, string> GetResources(string virtualPath)
        {
            Dictionary<string, string> resourceKeys = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            try
            {
                foreach (SimpleLayerItem si in EnvironmentConfig.Instance.LocalizationLayers)
                {
                    string basePath = HostingEnvironment.MapPath(si.Path);
                    string filePath = GetFilePath(virtualPath, basePath);

                    if (File.Exists(filePath))
                    {
                        XmlDocument pageDom = new XmlDocument();
                        // With no resolver, DTDs and external entities referenced by the file are
                        // not fetched during Load.
                        pageDom.XmlResolver = null;
                        pageDom.Load(filePath);
                        
                        if (pageDom.HasChildNodes)
                        {
                            XmlNodeList nodeList = pageDom.SelectNodes("/Resources/Resource");
                            foreach (XmlNode node in nodeList)
                            { 
                                // A Resource node without a key or localizedvalue attribute throws
                                // NullReferenceException, which the catches below do not handle.
                                string resourceKey = node.Attributes["key"].Value;
                                string resourceValue = node.Attributes["localizedvalue"].Value;
                                resourceKeys[resourceKey] = resourceValue;
                            }
                        }
                        
                    }
                }
            }
            catch (FileNotFoundException fnf)
            {
                // Only file and IO errors are caught here; entries read before the error are still
                // returned.
                _logger.Error(string.Empty, fnf);
            }
            catch (IOException ioex)
            {
                _logger.Error(string.Empty, ioex);
            }
            return resourceKeys;
        }


        /// <summary>
        /// Get localized resource file path
        /// </summary>
        /// <param name="virtualPath">virtual path</param>
        /// <param name="basePath">basePath</param>
        /// <returns>string</returns>
        private string GetFilePath(string virtualPath, string basePath)
        {
            string returnValue = string.Empty;

            if (virtualPath != "Global")
            {
                // "Contact/Edit" becomes Contact\Edit under basePath. A leading slash would become
                // a leading backslash, which Path.Combine treats as rooted, so basePath would be
                // dropped.
                string subPath = virtualPath.Replace("/", "\\");
                returnValue = Path.Combine(basePath, subPath);
            }
            else
            {
                returnValue = Path.Combine(basePath, virtualPath);
            }
            GlobalizationSection glbSection = WebConfigurationManager.GetSection("system.web/globalization") as GlobalizationSection;
            // Any culture other than en-US or empty is appended: fr-FR gives
            // Contact\Edit-fr-FR.xml, and en-US gives Contact\Edit.xml.
            if (glbSection.UICulture != "en-US" && glbSection.UICulture != string.Empty)
            {
                returnValue += "-" + glbSection.UICulture;
            }
            return returnValue + ".xml";
        }
    }
}
