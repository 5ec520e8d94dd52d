// Stand-in for the TIMSS platform library: its configuration settings. The settings are the XML
// of the configuration section "TIMSS" (read with TIMSS.Configuration.SettingsSectionHandler):
// one element per section, holding <Item Name="..." Value="..." .../> entries. The XML files
// (*.xml) of the folders added to Manager as XML sources are read as well: each file's root
// element holds sections of the same form, and an item found there is taken before the TIMSS
// section's.
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Xml;
using TIMSS.Enumerations.Configuration;

namespace TIMSS.Configuration
{
    /// <summary>Hands the raw XML of the settings section to Settings.</summary>
    public class SettingsSectionHandler : IConfigurationSectionHandler
    {
        public object Create(object parent, object configContext, XmlNode section)
        {
            return section;
        }
    }

    public static class Settings
    {
        private static XmlNode _root;

        /// <summary>The settings document; by default the "TIMSS" configuration section.</summary>
        public static XmlNode Root
        {
            get { return _root ?? (_root = ConfigurationManager.GetSection("TIMSS") as XmlNode); }
            set { _root = value; }
        }

        private static readonly Dictionary<string, XmlElement[]> _sourceSections = new Dictionary<string, XmlElement[]>();

        /// <summary>The section element of that name (the TIMSS section's, else a source file's); null when there is none.</summary>
        public static XmlNode GetSection(string sectionName)
        {
            return (Root == null ? null : Root.ChildNodes.OfType<XmlElement>().FirstOrDefault(e => e.Name == sectionName)) ?? SourceSections(sectionName).FirstOrDefault();
        }

        /// <summary>The sections of that name in the XML files of the configuration folders, read once per folder.</summary>
        private static IEnumerable<XmlElement> SourceSections(string sectionName)
        {
            foreach (string path in Manager.Instance.XmlSourcePaths)
            {
                // The callers write the folders with Windows separators.
                string folder = Path.GetFullPath(path.Replace('\\', Path.DirectorySeparatorChar));
                XmlElement[] sections;
                lock (_sourceSections)
                    if (!_sourceSections.TryGetValue(folder, out sections))
                        _sourceSections[folder] = sections = !Directory.Exists(folder) ? new XmlElement[0] : Directory.GetFiles(folder, "*.xml").OrderBy(f => f, StringComparer.Ordinal)
                            .SelectMany(f => { var document = new XmlDocument(); document.Load(f); return document.DocumentElement.ChildNodes.OfType<XmlElement>(); }).ToArray();
                foreach (XmlElement section in sections.Where(e => e.Name == sectionName))
                    yield return section;
            }
        }

        /// <summary>The attribute of the section's item named itemName; empty when any is missing.</summary>
        public static string GetStringValue(string sectionName, string itemName, string attributeName)
        {
            var rootSection = Root == null ? null : Root.ChildNodes.OfType<XmlElement>().FirstOrDefault(e => e.Name == sectionName);
            XmlElement item = SourceSections(sectionName).Concat(new[] { rootSection }).Where(e => e != null)
                .Select(e => e.ChildNodes.OfType<XmlElement>().FirstOrDefault(i => i.GetAttribute("Name") == itemName)).FirstOrDefault(i => i != null);
            return item == null ? string.Empty : item.GetAttribute(attributeName);
        }

        /// <summary>The Value of the item given as "Section.Item".</summary>
        public static object GetValue(string address)
        {
            int dot = address.LastIndexOf('.');
            return dot < 0 ? string.Empty : GetValue(address.Substring(0, dot), address.Substring(dot + 1));
        }

        public static object GetValue(string address, SettingsPropertyTypeEnum propertyType)
        {
            return GetValue(address);
        }

        public static object GetValue(string sectionName, string itemName)
        {
            return GetStringValue(sectionName, itemName, "Value");
        }
    }
}

namespace TIMSS.ApplicationSettings
{
    /// <summary>A setting is missing or malformed.</summary>
    [Serializable]
    public class InvalidConfigurationException : Exception
    {
        public InvalidConfigurationException(string message) : base(message)
        {
        }
    }

    /// <summary>Reads the same settings as TIMSS.Configuration.Settings.</summary>
    public class ConfigurationSettingsReader
    {
        public XmlNode GetSection(string sectionName)
        {
            return TIMSS.Configuration.Settings.GetSection(sectionName);
        }
    }

    public static class GlobalConfigurationSettingsContainer
    {
        private static readonly ConfigurationSettingsReader _settings = new ConfigurationSettingsReader();

        public static ConfigurationSettingsReader ConfigurationSettings
        {
            get { return _settings; }
        }
    }
}
