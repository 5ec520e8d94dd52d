using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Xml.Serialization;
using Milerel.DataServices.Common.ServiceInfoDefinition;

namespace Milerel.DataServices.Common.Helpers
{
    /// <summary>
    /// Reads the service definitions that the data model assemblies carry.
    /// </summary>
    public static class SerializationUtils
    {
        /// <summary>
        /// Deserializes the ServiceInformation document embedded in the named data model assembly
        /// (a resource whose name ends in ServiceInformation.xml); null when there is none.
        /// </summary>
        public static ServiceInformation GetServiceInformation(string dataModelNamespace)
        {
            Assembly assembly = ReflectionHelper.GetAssembly(dataModelNamespace);
            if (assembly == null)
                return null;

            string resourceName = assembly.GetManifestResourceNames()
                .FirstOrDefault(name => name.EndsWith("ServiceInformation.xml", StringComparison.OrdinalIgnoreCase));
            if (resourceName == null)
                return null;

            using (Stream stream = assembly.GetManifestResourceStream(resourceName))
            {
                return (ServiceInformation)new XmlSerializer(typeof(ServiceInformation)).Deserialize(stream);
            }
        }
    }
}
