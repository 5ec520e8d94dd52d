/*
 * Configuration section with three string attributes: ProviderType, which is required, and
 * ConnectionString and TimeOut, which are optional. The static constructor builds the property
 * descriptors once, and the Properties override hands them to the configuration system, so these
 * attributes are the only ones the section accepts. BocStateConfig reads the section named
 * "MilerelBocState" on first access, keeps that one instance for the whole process, and throws
 * when the section is missing.
 */
using System;
using System.Configuration;
using Milerel.Logging;

namespace Milerel.Web.Common.State.Impl.BOCPersistence
{
    /// <summary>
    /// Configuration section "MilerelBocState", which holds the provider type, connection string
    /// and timeout for business-object state.
    /// </summary>
    public class BocConfigSection : ConfigurationSection, IBocConfigSection
    {
        /// <summary>
        /// Static descriptors shared by every instance; the indexers in the properties below read
        /// and write through them.
        /// </summary>
        private static ConfigurationPropertyCollection s_properties;
        private static ConfigurationProperty s_propProviderType;
        private static ConfigurationProperty s_propConnectionString;
        private static ConfigurationProperty s_propTimeOut;

        /// <summary>
        /// Filled once by BocStateConfig and then returned on every access.
        /// </summary>
        private static BocConfigSection _bocStateConfig = null;
        private static object syncLockObject = new object();

        // properties
        static BocConfigSection() // static constructor for loading properties
        {
            // IsRequired makes the configuration system report an error when the ProviderType
            // attribute is missing.
            s_propProviderType =
                new ConfigurationProperty("ProviderType", typeof(string), null,
                    ConfigurationPropertyOptions.IsRequired);
            s_propConnectionString = new ConfigurationProperty("ConnectionString", typeof(string), null,
                ConfigurationPropertyOptions.None);
            // Typed as string with no default, so an omitted TimeOut reads as null.
            s_propTimeOut = new ConfigurationProperty("TimeOut", typeof(string), null,
                ConfigurationPropertyOptions.None);

            s_properties = new ConfigurationPropertyCollection();
            s_properties.Add(s_propProviderType);
            s_properties.Add(s_propConnectionString);
            s_properties.Add(s_propTimeOut);
        }

        public string ProviderType
        {
            get { return (string)this[s_propProviderType]; }
            set { this[s_propProviderType] = value; }
        }

        public string ConnectionString
        {
            get { return (string)this[s_propConnectionString] ; }
            set { this[s_propConnectionString] = value; }
        }

        public string TimeOut
        {
            get { return (string)this[s_propTimeOut]; }
            set { this[s_propTimeOut] = value; }
        }


        protected override ConfigurationPropertyCollection Properties
        {
            get { return s_properties; }
        }

        /// <summary>
        /// This property holds a single copy of the database connection information
        /// read from web.config
        /// </summary>
        /// <value>BOCStateConfig object</value>
        /// <returns>BOCStateConfig object</returns>
        public static BocConfigSection BocStateConfig
        {
            get
            {
                // Double-checked locking: the outer check avoids taking the lock once the section
                // has been loaded, and the inner check stops a second thread from loading it
                // again.
                if (_bocStateConfig == null)
                {
                    lock (syncLockObject)
                    {
                        if (_bocStateConfig == null)
                        {
                            // The as cast gives null both when the section is absent and when it
                            // maps to another type; both cases throw. Nothing is cached on
                            // failure, so the next access tries again.
                            _bocStateConfig = ConfigurationManager.GetSection("MilerelBocState") as BocConfigSection;
                            if (_bocStateConfig == null)
                            {
                                LogManager.GetCurrentClassLogger()
                                    .Error(
                                        "ERROR: MilerelBocState is not configured in web.config (please check 'MilerelBocState' database connection string configuration in web.config)");
                                throw new Exception(
                                    "MilerelBocState database connection string is not configured in web.config");
                            }
                        }
                    }
                }
                return _bocStateConfig;
            }
        }
    }
}
