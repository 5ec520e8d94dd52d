/*
 * Describes one layer entry of a configuration section as a ConfigurationElement with four
 * required attributes: Priority, Name, RootNamespace and FileName. The static constructor builds
 * each ConfigurationProperty once and registers it in a shared collection. The Properties override
 * hands that collection back, so the configuration system parses and validates only these
 * attributes. Each typed property reads and writes through the base indexer, keyed by its matching
 * static descriptor.
 */
using System.Configuration;

namespace Milerel.DataServices.Common.ConfigSection
{
    public class LayerItem : System.Configuration.ConfigurationElement
    {
        private static ConfigurationPropertyCollection s_properties;
        private static ConfigurationProperty s_propPriority;
        private static ConfigurationProperty s_propName;
        private static ConfigurationProperty s_propRootNamespace;
        private static ConfigurationProperty s_propFileName;

        static LayerItem()
        {
            // The default of 0 only fills the slot: because the attribute is required, an element
            // that lacks it fails to load.
            s_propPriority = new ConfigurationProperty(@"Priority", typeof(int), 0, ConfigurationPropertyOptions.IsRequired | ConfigurationPropertyOptions.IsKey);
            s_propName = new ConfigurationProperty(@"Name", typeof(string), null, ConfigurationPropertyOptions.IsRequired);
            s_propRootNamespace = new ConfigurationProperty(@"RootNamespace", typeof(string), null, ConfigurationPropertyOptions.IsRequired);
            s_propFileName = new ConfigurationProperty(@"FileName", typeof(string), null, ConfigurationPropertyOptions.IsRequired);
            s_properties = new ConfigurationPropertyCollection();
            s_properties.Add(s_propPriority);
            s_properties.Add(s_propName);
            s_properties.Add(s_propRootNamespace);
            s_properties.Add(s_propFileName);
        }

        public int Priority
        {
            // The cast to int holds because the descriptor was declared with typeof(int), so the
            // configuration system converts the attribute text before storing it.
            get { return (int)base[s_propPriority]; }
            set { base[s_propPriority] = value; }
        }

        public string Name
        {
            get { return (string)base[s_propName]; }
            set { base[s_propName] = value; }
        }


        public string RootNamespace
        {
            get { return (string)base[s_propRootNamespace]; }
            set { base[s_propRootNamespace] = value; }
        }


        public string FileName
        {
            get { return (string)base[s_propFileName]; }
            set { base[s_propFileName] = value; }
        }


        /// <summary>
        /// Every instance returns the same static collection, so an attribute registered nowhere in
        /// the static constructor is not recognized.
        /// </summary>
        protected override ConfigurationPropertyCollection Properties
        {
            get { return s_properties; }
        }
    }
}
