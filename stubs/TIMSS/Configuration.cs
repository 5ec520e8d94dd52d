// Stand-in for the TIMSS platform library: its configuration settings. The settings are the XML
// of the configuration section "TIMSS" (read with TIMSS.Configuration.SettingsSectionHandler):
// one element per section, holding <Item Name="..." Value="..." .../> entries.
using System;
using System.Configuration;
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

        /// <summary>The section element of that name; null when there is none.</summary>
        public static XmlNode GetSection(string sectionName)
        {
            return Root == null ? null : Root.ChildNodes.OfType<XmlElement>().FirstOrDefault(e => e.Name == sectionName);
        }

        /// <summary>The attribute of the section's item named itemName; empty when any is missing.</summary>
        public static string GetStringValue(string sectionName, string itemName, string attributeName)
        {
            var section = GetSection(sectionName) as XmlElement;
            if (section == null)
                return string.Empty;
            XmlElement item = section.ChildNodes.OfType<XmlElement>().FirstOrDefault(e => e.GetAttribute("Name") == itemName);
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
