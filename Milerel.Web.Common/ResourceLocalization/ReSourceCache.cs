using System;
using System.Collections.Generic;
using System.Web;
using System.Web.Configuration;
using Milerel.Logging;

namespace Milerel.Web.Common.ResourceLocalization
{
    /// <summary>
    /// This class is used to Mantain Cache for LableKey/ResourceKey in Cache
    /// </summary>
    public class ResourceCache
    {
        /// <summary>
        /// IResourceProvider
        /// </summary>
        private static IResourceProvider _provider=null;
        /// <summary>
        /// logger object
        /// </summary>
        private static Logger _logger = LogManager.GetCurrentClassLogger();

       
       
        /// <summary>
        /// Get Localized String
        /// </summary>
        /// <param name="path">Resource Path</param>
        /// <param name="resourceKey">resourceKey</param>
        /// <returns>string.</returns>
        public static string GetLocalizedString(string path, string resourceKey)
        {
            string message = string.Empty;
            try
            {
                Dictionary<string, string> resourceKeyValues = null;
                // Resources are cached per path under the raw path string, in the same HttpRuntime
                // cache that ContextCache uses, so the key spaces can collide.
                if (HttpRuntime.Cache[path] == null)
                {
                    // Get the provider and load the resources
                    resourceKeyValues = GetProvider().GetResources(path);
                    if (resourceKeyValues != null)
                    {
                        // call the cache method to cache the resources
                        CacheItems(path, resourceKeyValues);
                    }
                }
                else
                {
                    resourceKeyValues = (Dictionary<string, string>)HttpRuntime.Cache[path];
                }

                // Lookups lowercase the key; the providers' dictionaries ignore case, so file keys
                // match whatever case they are written in.
                if (resourceKeyValues != null && resourceKeyValues.ContainsKey(resourceKey.ToLower()))
                {
                    message = resourceKeyValues[resourceKey.ToLower()];
                }
               
            }
            catch (ArgumentException ae)
            {
                _logger.Error(string.Empty, ae);
            }

            //Debugging step - Added to visually inspect the labels that are hardcoded and not localized.
            bool debugMode = Utils.GetAppConfigValue<bool>("ShowLocalizedText", false);
            // With ShowLocalizedText on, found labels render as "L: key: text", so hardcoded
            // labels stand out as the ones without a prefix; missing labels stay empty so the
            // fallbacks still run.
            if (debugMode)
            {
                if (!string.IsNullOrEmpty(message))
                {
                    message = "L: " + resourceKey + ": " + message;
                }
            }

            return message;
        }

        /// <summary>
        /// Get Resource Provider
        /// </summary>
        /// <returns>IResourceProvider.</returns>
        private static IResourceProvider GetProvider()
        {
            // Lazy static with no lock; concurrent first calls may each build a provider, and the
            // last one assigned wins.
            if (_provider == null)
            {
                switch (WebConfigurationManager.AppSettings["LocalizationProvider"])
                {
                    case "ResourceFileProvider":
                        _provider = new ResourceFileProvider();
                        break;
                     case "XmlResourceProvider":
                        _provider = new XmlResourceProvider();
                        break;
                }
            }
            return _provider;
        }


        /// <summary>
        /// Cache Items
        /// </summary>
        /// <param name="path">Resource Path</param>
        /// <param name="resourceKeyValues">resourceKeyValues</param>
        private static void CacheItems(string path, Dictionary<string, string> resourceKeyValues)
        {
           // Sliding expiry of 120 seconds: a path unused for two minutes is reloaded from the
           // provider. Add does not replace an existing entry, so concurrent loads keep the first
           // dictionary.
           HttpRuntime.Cache.Add(path,
                  resourceKeyValues, null, DateTime.MaxValue,
                  TimeSpan.FromSeconds(120),
                  System.Web.Caching.CacheItemPriority.Normal, null);

            
        }

    }
}
