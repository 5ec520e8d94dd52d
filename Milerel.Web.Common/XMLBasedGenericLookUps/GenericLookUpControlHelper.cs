using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;
using System.IO;
using Milerel.Logging;
using Milerel.Web.Common.Models;
using Milerel.Web.Common.Infrastructure.ConfigSection;
using System.Web.Hosting;
using System.Web.Mvc;
using System.Web.Caching;
using System.Web;


namespace Milerel.Web.Common.XMLBasedGenericLookUps
{
    #region Helper functions
    /// <summary>
    /// Static helpers for lookup dialogs. They store per-column custom properties, locate and
    /// deserialize the XML that defines a lookup, and cache the view model built from it.
    /// </summary>
    public static class GenericLookUpControlHelper
    {
        private static Logger _loggerObj = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Set the Custom Property for given Column
        /// </summary>
        /// <param name="model">Chooser's View Model</param>
        /// <param name="colName">Column Name for which Custom Property to be set </param>
        /// <param name="propName">Name of the Property to be Set</param>
        /// <param name="propVal">Value of the Property to be Set</param>
        /// <returns>Nothing</returns>
        public static void SetColumnPropertyValue(this GenericLookUpViewModel model, string colName, string propName, string propVal)
        {
            // There are three cases. If the column is absent, a new dictionary is created. If the
            // column maps to null, that null is replaced. Otherwise the property is set, and any
            // existing value is overwritten.
            if (model.ColumnProperties.ContainsKey(colName))
            {
                Dictionary<string, string> props = model.ColumnProperties[colName];
                if (props != null && props.ContainsKey(propName))
                {
                    props[propName] = propVal;
                }
                else
                {
                    if (props == null)
                    {
                        props = new Dictionary<string, string>();
                        model.ColumnProperties[colName] = props;
                    }
                    props[propName] = propVal;
                }
            }
            else
            {
                Dictionary<string, string> props = new Dictionary<string, string>();
                props[propName] = propVal;
                model.ColumnProperties[colName] = props;
            }
        }

        /// <summary>
        /// Get the Value of Custom Property else return the Default Value.
        /// </summary>
        /// <param name="model">Chooser's View Model</param>
        /// <param name="colName">Column Name for which Custom Property Value to be retrieved</param>
        /// <param name="propName">Name of the Custom Property to be Set</param>
        /// <param name="defaultVal">Value of the Custom Property to be Returned if the Custom Property is not set</param>
        /// <returns>Custom Property value if set else default value.</returns>
        public static string GetColumnPropertyValueOrDefault(this GenericLookUpViewModel model, string colName, string propName, string defaultVal)
        {
            // The default is returned when the column is missing, its dictionary is null, or the
            // property is missing. A property stored as null is returned as null, not as the
            // default.
            string retvalue = defaultVal;
            if (model.ColumnProperties.ContainsKey(colName))
            {
                Dictionary<string, string> props = model.ColumnProperties[colName];
                if (props != null && props.ContainsKey(propName))
                {
                    retvalue = props[propName];
                }
            }
            return retvalue;
        }

        /// <summary>
        /// This function will look for the Chooser with Given Name in the Configured path
        /// </summary>
        /// <param name="chooserName"></param>
        /// <param name="chooserXMLFilePath"></param>
        /// <returns></returns>
        public static GenericLookUpControl  ParseAndLoadChooserXML(string chooserName,out string chooserXMLFilePath)
        {
            _loggerObj.Debug(String.Format("Start ParseAndLoadChooserXML with Chooser - {0}", chooserName));
            // The out value is assigned first so that it is set on every path. It becomes the file
            // path as soon as a file is found, so it can be non-empty even when the result is null
            // because parsing failed.
            chooserXMLFilePath = string.Empty;
            GenericLookUpControl  chooserControl = null;
            if (!String.IsNullOrEmpty(chooserName))
            {
                string filePath = GetXMLChooserFilePath(chooserName, ".xml");
                if (!string.IsNullOrEmpty(filePath))
                {
                    chooserXMLFilePath = filePath;
                    // Create an Xml Reader object by using the passed in XML file path. 
                    using (XmlReader serreader = XmlReader.Create(filePath))
                    {
                        try
                        {
                            //Use the XML Serializer to Process the Passed XML
                            XmlSerializer sr = new XmlSerializer(typeof(GenericLookUpControl ));
                            chooserControl = (GenericLookUpControl)sr.Deserialize(serreader);
                        }
                        catch (Exception ex)
                        {
                            _loggerObj.Error(String.Format("Error occured while parsing chooser xml -{0} with following exception {1}", filePath, ex.ToString()));
                        }
                    }
                }
            }
            else
            {
                _loggerObj.Error(String.Format("Passed chooser name - {0}", chooserName));
            }
            return chooserControl;
        }

        /// <summary>
        /// Look for the Chooser with Given Name in the Configured path
        /// </summary>
        /// <param name="chooserName"></param>
        /// <param name="ext"></param>
        /// <returns></returns>
        private static string GetXMLChooserFilePath(string chooserName, string ext = ".xml")
        {
            foreach (SimpleLayerItem layer in EnvironmentConfig.Instance.ChooserLayers)
            {
                var path = HostingEnvironment.MapPath(layer.Path);
                _loggerObj.Debug(String.Format("Looking for Choosers XML in directory - {0}", path));
                var filePath = System.IO.Path.Combine(path, chooserName + ext);
                // The containment check rejects names that resolve outside the layer directory,
                // such as ones containing ".." segments. It also rejects rooted names, because
                // Path.Combine returns a rooted second argument unchanged.
                if (IsWithinDirectory(path, filePath) && File.Exists(filePath))
                {
                    return filePath;
                }
             }
            _loggerObj.Error(String.Format("Chooser xml not found - {0}{1}", chooserName, ext));
            return null;
        }

        /// <summary>
        /// Checks that the given file path resolves to a location inside the given directory
        /// </summary>
        /// <param name="directory"></param>
        /// <param name="filePath"></param>
        /// <returns></returns>
        private static bool IsWithinDirectory(string directory, string filePath)
        {
            string root = System.IO.Path.GetFullPath(directory);
            // The trailing separator stops a sibling with a longer name from passing the prefix
            // test. For example, root "C:\a\choosers" alone would accept "C:\a\choosersX\f.xml".
            // The comparison ignores case.
            if (!root.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()))
            {
                root += System.IO.Path.DirectorySeparatorChar;
            }
            return System.IO.Path.GetFullPath(filePath).StartsWith(root, StringComparison.OrdinalIgnoreCase);
        }

        #region HTTP Caching Features

        /// <summary>
        /// Caches the passed ViewModel in HTTP Cache with given name
        /// </summary>
        /// <param name="chooserKey">Name of Chooser to be set as HTTP Cache Key</param>
        /// <param name="obj">View Model to be Cached</param>
        /// <param name="chooserFilePath">The dependent File on which this ViewModel is dependent on. Used in CacheDependency</param>
        public static void  CacheChooserVM(string chooserKey,GenericLookUpViewModel obj, string chooserFilePath)
        {
                HttpRuntime.Cache.Add(chooserKey, obj, 
                                      new CacheDependency(chooserFilePath), 
                                      System.Web.Caching.Cache.NoAbsoluteExpiration,
                                      TimeSpan.FromSeconds(120), 
                                      CacheItemPriority.Normal, 
                                      null);
        }

        /// <summary>
        /// Returns the ViewModel cached in HTTP Cache. Looks for Key value as Chooser name
        /// </summary>
        /// <param name="chooserName">Name of Chooser which is HTTP Cache Key for Chooser View Model</param>
        /// <returns>Returns the Chooser View Model if found in HTTP Cache else null.</returns>
        public static GenericLookUpViewModel GetFromHTTPCache(string chooserName)
        {
            GenericLookUpViewModel model = null;
            // The cache is read twice. The entry can expire between the two reads, and a
            // non-view-model object under the same key comes back as null through "as". Both cases
            // give a null result.
            if (System.Web.HttpRuntime.Cache[chooserName] != null)
            {
                model = System.Web.HttpRuntime.Cache[chooserName] as GenericLookUpViewModel;
                _loggerObj.Debug(String.Format("{0} found in Cache",chooserName));
            }
            else
            {
                _loggerObj.Debug(String.Format("{0} not found in Cache", chooserName));
            }
            return model;
        }

        #endregion


    }
    #endregion /* Helper functions */

}
