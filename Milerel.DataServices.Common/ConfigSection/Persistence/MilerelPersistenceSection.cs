/*
 * Reads a configuration section describing a persistence provider: a required ProviderType plus
 * optional ConnectionString and TimeOut attributes, all typed as strings. As in the other
 * sections, the descriptors are built once in the static constructor and returned by Properties,
 * and each property reads and writes through the base indexer.
 */
using System.Configuration;

namespace Milerel.DataServices.Common.ConfigSection.Persistence
{
    /// <summary>
    /// The Class will be used for reading the Persistence custom section in Web.config.
    /// </summary>
    public class MilerelPersistenceSection : ConfigurationSection
    {
        private static ConfigurationPropertyCollection s_properties;
        private static ConfigurationProperty s_propProviderType;
        private static ConfigurationProperty s_propConnectionString;
        private static ConfigurationProperty s_propTimeOut;

        static MilerelPersistenceSection()
        {
            // Only ProviderType is required, so a section without it fails to load.
            s_propProviderType = new ConfigurationProperty(@"ProviderType", typeof(string), null, ConfigurationPropertyOptions.IsRequired);
            // This attribute is optional: when it is absent, the getter returns the property's
            // default instead of throwing.
            s_propConnectionString = new ConfigurationProperty(@"ConnectionString", typeof(string), null, ConfigurationPropertyOptions.None);
            // TimeOut is kept as text, so any numeric parsing is left to callers.
            s_propTimeOut = new ConfigurationProperty(@"TimeOut", typeof(string), null, ConfigurationPropertyOptions.None);
            s_properties = new ConfigurationPropertyCollection();
            s_properties.Add(s_propProviderType);
            s_properties.Add(s_propConnectionString);
            s_properties.Add(s_propTimeOut);
        }

        public string ProviderType
        {
            get { return (string)base[s_propProviderType]; }
            set { base[s_propProviderType] = value; }
        }

        public string ConnectionString
        {
            get { return (string)base[s_propConnectionString]; }
            set { base[s_propConnectionString] = value; }
        }

        public string TimeOut
        {
            get { return (string)base[s_propTimeOut]; }
            set { base[s_propTimeOut] = value; }
        }

        protected override ConfigurationPropertyCollection Properties
        {
            get { return s_properties; }
        }
    }
}
