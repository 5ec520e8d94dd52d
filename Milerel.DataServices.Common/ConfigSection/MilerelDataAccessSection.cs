/*
 * Reads a configuration section with a required Name attribute, whose child LayerItem elements
 * form the section's default collection. The static constructor registers both descriptors once,
 * and Properties returns them to the configuration system. LayerItems exposes the parsed
 * collection.
 */
using System.Configuration;

namespace Milerel.DataServices.Common.ConfigSection
{
    /// <summary>
    /// The Class will be used for reading the DataAccess custom section in Web.config.
    /// </summary>
    public class MilerelDataAccessSection : ConfigurationSection
    {
        private static ConfigurationPropertyCollection s_properties;
        private static ConfigurationProperty s_propName;
        private static ConfigurationProperty s_propLayerItems;
        
        static MilerelDataAccessSection()
        {
            s_propName = new ConfigurationProperty(@"Name", typeof(string), null, ConfigurationPropertyOptions.IsRequired);
            // The empty property name together with IsDefaultCollection lets LayerItem children
            // sit directly inside the section element, with no wrapping collection tag.
            s_propLayerItems = new ConfigurationProperty("", typeof(LayerItemCollection), null, ConfigurationPropertyOptions.IsDefaultCollection | ConfigurationPropertyOptions.IsRequired);
            s_properties = new ConfigurationPropertyCollection();
            s_properties.Add(s_propName);
            s_properties.Add(s_propLayerItems);
        }

        public string Name
        {
            get { return (string)base[s_propName]; }
            set { base[s_propName] = value; }
        }

        public LayerItemCollection LayerItems
        {
            get
            {
                // There is only a getter: items are read or changed through the returned
                // collection rather than by replacing it.
                return ((LayerItemCollection)base[s_propLayerItems]);
            }
        }


        protected override ConfigurationPropertyCollection Properties
        {
            get { return s_properties; }
        }
    }
}
