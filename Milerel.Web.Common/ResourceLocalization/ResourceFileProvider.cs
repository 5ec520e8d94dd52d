/*
 * Loads every key and value of a compiled resx resource set embedded in the executing assembly
 * into a case-insensitive dictionary. The resource base name comes from the view's virtual path or
 * from the literal "Global", and the culture comes from the UICulture setting in
 * system.web/globalization. Any exception is logged, and the dictionary built so far, or null, is
 * returned.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Linq;
using System.Reflection;
using System.Resources;
using System.Web.Configuration;
using System.Globalization;
using Milerel.Logging;

namespace Milerel.Web.Common.ResourceLocalization
{
    /// <summary>
    /// ResourceFileProvider class
    /// </summary>
    public class ResourceFileProvider:IResourceProvider
    {
        private static Logger _logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Return the ResourceKey and LocalizedValues
        /// </summary>
        /// <param name="virtualPath">virtual Path</param> 
        /// <returns>Dictionary.</returns>

        public Dictionary<string, string> GetResources(string virtualPath)
        {
            string resourceTypeName = string.Empty;
            string uiCulture = string.Empty;
            Dictionary<string, string> keyvaluecoll = null;
            try
            {
                Assembly assembly = Assembly.GetExecutingAssembly();
                ResourceManager rm = new ResourceManager(GetResourceTypeName(virtualPath, assembly.GetName().Name), assembly);
                GlobalizationSection glbSection = WebConfigurationManager.GetSection("system.web/globalization") as GlobalizationSection;
                // An empty setting and en-US both select the invariant culture, so the neutral
                // resources are read.
                if ((glbSection.UICulture == "") || (glbSection.UICulture == "en-US"))
                {
                    uiCulture = "";
                }
                else
                {
                    uiCulture = glbSection.UICulture;
                }
                // createIfNotExists true, tryParents true: a missing culture set falls back to
                // parent cultures and the neutral resources; any resulting exception is logged and
                // null is returned.
                ResourceSet rs = rm.GetResourceSet(CultureInfo.CreateSpecificCulture(uiCulture), true, true);

                IDictionaryEnumerator enumerator = rs.GetEnumerator();

                if (enumerator != null)
                {
                    // Values are turned into text with ToString. Two keys that differ only in case
                    // make Add throw, which ends the loop with a partly filled dictionary.
                    keyvaluecoll = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

                    string key = string.Empty;
                    string value = string.Empty;

                    while (enumerator.MoveNext())
                    {
                        key = enumerator.Entry.Key.ToString();
                        value = enumerator.Entry.Value.ToString();

                        keyvaluecoll.Add(key, value);
                    }
                }
            }
            catch (Exception ex)
            {
                _logger.Error(string.Empty, ex);
            }
            return keyvaluecoll;
        }

        /// <summary>
        /// Get Localized PageType name from .resx file
        /// </summary>
        /// <param name="virtualPath">virtual path</param>
        /// <param name="assemblyName">assembly name</param>
        /// <returns>string</returns>
        private string GetResourceTypeName(string virtualPath, string assemblyName)
        {
           string returnValue=string.Empty;
            

           if (virtualPath != "Global")
           {
               // For "~/Views/Contact/Edit.cshtml" and assembly A, the prefix and extension are
               // stripped to give "/Contact/Edit". The leading slash is then dropped and slashes
               // become dots, giving "A.App_LocalResources.Contact.Edit".
               string subvalue = virtualPath.Replace("~/Views", "").Replace(".cshtml", "").Substring(1).Replace("/", ".");
               returnValue = assemblyName + ".App_LocalResources." + subvalue;
           }
           else
           {
               // "Global" maps to "A.App_GlobalResources.Global".
               returnValue = assemblyName +  ".App_GlobalResources." + virtualPath;
           }
           return returnValue;
        }
    }
}
