// Stand-in for the TIMSS platform library: what a client runs at start-up. The configuration
// sources (folders), the set-up strategies for the settings and the execution environment, the
// assembly loading strategy, and the installation and ping messages to the application server.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Xml;
using TIMSS.Enumerations.Configuration;
using TIMSS.Messaging;

namespace TIMSS.Enumerations.Configuration
{
    public enum ConfigurationSourceType
    {
        File,
        XML
    }

    public enum ConfigurationLayerType
    {
        General,
        Fixed
    }
}

namespace TIMSS.Configuration
{
    /// <summary>The folders configuration files are read from, by name.</summary>
    public class Manager
    {
        private static readonly Manager _instance = new Manager();
        private readonly Dictionary<string, string> _sources = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        private readonly Dictionary<string, ConfigurationSourceType> _sourceTypes = new Dictionary<string, ConfigurationSourceType>(StringComparer.OrdinalIgnoreCase);

        public static Manager Instance
        {
            get { return _instance; }
        }

        /// <summary>Adds the folder under the name, or moves the name to the new folder.</summary>
        public void AddSource(string name, string path, ConfigurationSourceType sourceType, ConfigurationLayerType layerType)
        {
            lock (_sources)
            {
                _sources[name] = path;
                _sourceTypes[name] = sourceType;
            }
        }

        public IList<string> SourcePaths
        {
            get { lock (_sources) return _sources.Values.ToList(); }
        }

        /// <summary>The folders added as XML sources, whose *.xml files Settings reads.</summary>
        public IList<string> XmlSourcePaths
        {
            get { lock (_sources) return _sources.Where(s => _sourceTypes[s.Key] == ConfigurationSourceType.XML).Select(s => s.Value).ToList(); }
        }
    }

    /// <summary>
    /// Where the application's own configuration has no TIMSS section, the settings are read from
    /// the file TIMSS.config (root element TIMSS) of the first configuration source that holds one.
    /// </summary>
    public class TIMSSConfigurationSettingsSetupStrategy : TIMSS.ExecutionEnvironment.IEnvironmentSetupStrategy
    {
        public void SetUp()
        {
            if (Settings.Root != null)
                return;
            foreach (string folder in Manager.Instance.SourcePaths)
            {
                string file = Path.Combine(folder, "TIMSS.config");
                if (!File.Exists(file))
                    continue;
                var document = new XmlDocument();
                document.Load(file);
                Settings.Root = document.DocumentElement;
                return;
            }
        }
    }
}

namespace TIMSS.ExecutionEnvironment
{
    public interface ISecureAssemblyLoadingStrategy
    {
        Assembly LoadFrom(string path);
    }

    /// <summary>Loads assemblies as they are, checking no signature.</summary>
    public class DummyAssemblyLoadingStrategy : ISecureAssemblyLoadingStrategy
    {
        public Assembly LoadFrom(string path)
        {
            return Assembly.LoadFrom(path);
        }
    }

    public static class SecureAssemblyLoadingUtility
    {
        public static ISecureAssemblyLoadingStrategy SecureAssemblyLoadingStrategy { get; set; }
    }

    /// <summary>
    /// Runs the environment set-up strategies the settings name: section EnvironmentSetup, one item
    /// per strategy, its Value the assembly-qualified type (an IEnvironmentSetupStrategy).
    /// </summary>
    public static class SetUpEnvironmentUtility
    {
        public static void SetUp()
        {
            var section = TIMSS.Configuration.Settings.GetSection("EnvironmentSetup") as XmlElement;
            if (section == null)
                return;
            foreach (XmlElement item in section.GetElementsByTagName("Item"))
                ((IEnvironmentSetupStrategy)Activator.CreateInstance(Type.GetType(item.GetAttribute("Value"), true))).SetUp();
        }
    }
}

namespace TIMSS.Server.ResourceStorage.InstallationDatabase
{
    /// <summary>Asks the application server for the installation the client belongs to.</summary>
    [Serializable]
    public class ClientInstallationInfoRequest : Message
    {
        public string AssociationName { get; set; }
        public string EnvironmentName { get; set; }
        public string AppTypeName { get; set; }
        public string VersionName { get; set; }
    }

    [Serializable]
    public class ClientInstallationInfoResponse : Message
    {
        public DataSet_Installation InstallationInfo { get; set; }
    }
}

namespace TIMSS.Server.ResourceStorage.Ping
{
    /// <summary>Sent and answered alike; the answer carries the server's time.</summary>
    [Serializable]
    public class PingRequestResponse : Message
    {
        public DateTime ServerTime { get; set; }
    }
}
