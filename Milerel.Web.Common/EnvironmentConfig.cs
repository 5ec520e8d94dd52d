using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Web;
using System.Web.Hosting;
using System.Xml.Serialization;
using Milerel.Web.Common.Infrastructure.ConfigSection;

namespace Milerel.Web.Common
{
    /// <summary>
    /// Provides a configuration file.
    /// </summary>
    [Serializable()]
    public class EnvironmentConfig
    {
        [NonSerialized()]
        private const string cashKey = "EnvironmentConfig";
        [NonSerialized()]
        private static readonly object lockObject = new object();

        /// <summary>
        /// Sets or gets controller layers
        /// </summary>
        public List<LayerItem> ControllerLayers;
        /// <summary>
        /// Sets or gets model layers
        /// </summary>
        public List<LayerItem> ModelLayers;
        /// <summary>
        /// Sets or gets repository layers
        /// </summary>
        public List<LayerItem> RepositoryLayers;

        /// <summary>
        /// Static instance.
        /// </summary>
        public static EnvironmentConfig Instance
        {
            get
            {
                // The cache is checked first without the lock so that reads stay cheap. It is
                // checked again inside the lock so that only one thread reads and deserializes the
                // file while the entry is empty.
                object result = HttpRuntime.Cache[cashKey];
                if (result == null)
                {
                    lock (lockObject)
                    {
                        result = HttpRuntime.Cache[cashKey];
                        if (result == null)
                        {
                            // The configured app-relative path is mapped to a physical file. If
                            // that file is absent, StreamReader throws, and nothing is cached.
                            string absolutePath = HostingEnvironment.MapPath(Utils.GetAppConfigValue<string>("EnvironmentConfigPath","~/Config/Environment.xml"));

                            // XmlSerializer reads public fields and read/write properties. The
                            // [Serializable] and [NonSerialized] attributes have no effect on it.
                            var xmlSerializer = new XmlSerializer(typeof(EnvironmentConfig));
                            using (var reader = new StreamReader(absolutePath))
                            {
                                result = (EnvironmentConfig)xmlSerializer.Deserialize(reader);
                            }
                            ((EnvironmentConfig)result).SortLayers();
                            // The entry is stored without an expiry or a file dependency. Edits to
                            // the XML are therefore picked up only after the entry is evicted or
                            // the application restarts.
                            HttpRuntime.Cache[cashKey] = result;
                        }
                    }
                }
                return (EnvironmentConfig)result;
            }
        }

        /// <summary>
        /// XmlSerializer hands each layer list to its setter while still empty and fills the
        /// stored copy afterwards, so the lists are put through their setters again once read.
        /// </summary>
        private void SortLayers()
        {
            if (viewLayers != null) ViewLayers = viewLayers;
            if (localizationLayers != null) LocalizationLayers = localizationLayers;
            if (scriptLayers != null) ScriptLayers = scriptLayers;
            if (contentLayers != null) ContentLayers = contentLayers;
            if (chooserLayers != null) ChooserLayers = chooserLayers;
        }

        private List<SimpleLayerItem> viewLayers;
        /// <summary>
        /// Sets or gets view layers.
        /// </summary>
        [XmlArray("ViewLayers")]
        public List<SimpleLayerItem> ViewLayers
        {
            get { return viewLayers; }
            // Each assignment stores a new list sorted by Priority in ascending order. OrderBy is
            // stable, so items with equal priority keep their input order. Later changes to the
            // list that was passed in are not seen. A null value throws ArgumentNullException.
            set { viewLayers = (value).OrderBy(x => x.Priority).ToList(); }
        }

        private List<SimpleLayerItem> localizationLayers;
        /// <summary>
        /// Sets or gets localization layers.
        /// </summary>
        [XmlArray("LocalizationLayers")]
        public List<SimpleLayerItem> LocalizationLayers
        {
            get { return localizationLayers; }
            // Sorted on assignment, with the same rules as ViewLayers.
            set { localizationLayers = (value).OrderBy(x => x.Priority).ToList(); }
        }

        private List<ResourceLayerItem> scriptLayers;
        /// <summary>
        /// Sets or gets script(js) layers.
        /// </summary>
        [XmlArray("ScriptLayers")]
        public List<ResourceLayerItem> ScriptLayers
        {
            get { return scriptLayers; }
            // Sorted on assignment, with the same rules as ViewLayers.
            set { scriptLayers = (value).OrderBy(x => x.Priority).ToList(); }
        }
        /// <summary>
        /// Sets or gets script bundles info.
        /// </summary>
        [XmlArray("ScriptBundles")]
        public List<BundleItem> ScriptBundles { get; set; }

        private List<ResourceLayerItem> contentLayers;
        /// <summary>
        /// Sets or gets resource(css) layers.
        /// </summary>
        [XmlArray("ContentLayers")]
        public List<ResourceLayerItem> ContentLayers
        {
            get { return contentLayers; }
            // Sorted on assignment, with the same rules as ViewLayers.
            set { contentLayers = (value).OrderBy(x => x.Priority).ToList(); }
        }
        /// <summary>
        /// Sets or gets style(css) bundles info.
        /// </summary>
        [XmlArray("StyleBundles")]
        public List<BundleItem> StyleBundles { get; set; }

        /// <summary>
        /// Sets or gets chooser layers.
        /// </summary>
        [XmlArray("ChooserLayers")]
        public List<SimpleLayerItem> ChooserLayers
        {
            get { return chooserLayers; }
            // Sorted on assignment, with the same rules as ViewLayers.
            set { chooserLayers = (value).OrderBy(x => x.Priority).ToList(); }
        }

        private List<SimpleLayerItem> chooserLayers;

        /// <summary>
        /// Sets or gets js config.
        /// </summary>
        public JSConfig JSConfig { get; set; }
    }

    /// <summary>
    /// JS config info.
    /// </summary>
    [Serializable()]
    public class JSConfig
    {
        /// <summary>
        /// configuration name.
        /// </summary>
        [XmlAttribute]
        public string Name { get; set; }

        /// <summary>
        /// configuration version number, we will increment this number everytime the configuration is changed(manually) to prevent browser caching issues.
        /// </summary>
        [XmlAttribute]
        public string VersionNumber { get; set; }

        /// <summary>
        /// configuration debug mode.
        /// </summary>
        [XmlAttribute]
        public bool DebugMode { get; set; }
    }
}
