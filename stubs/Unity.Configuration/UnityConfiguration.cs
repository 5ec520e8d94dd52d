// A stand-in for Unity.Configuration (not served): reads the "unity" section of the application's
// configuration and registers its type mappings in a container. It knows <alias alias type>,
// and, in the unnamed <container>, <register type mapTo name> with an optional
// <lifetime type="singleton"/>.
using System;
using System.Configuration;
using System.Linq;
using System.Xml;
using System.Xml.Linq;
using Unity.Lifetime;

namespace Unity.Configuration
{
    public class UnityConfigurationSection : ConfigurationSection
    {
        public XElement Xml { get; private set; }

        protected override void DeserializeSection(XmlReader reader)
        {
            Xml = XElement.Load(reader);
        }

        /// <summary>
        /// The section of a sub-path (a &lt;location&gt;) that does not write its own starts as the
        /// parent's: its XML is the parent section's.
        /// </summary>
        protected override void Reset(ConfigurationElement parentElement)
        {
            base.Reset(parentElement);
            var parent = parentElement as UnityConfigurationSection;
            if (Xml == null && parent != null)
                Xml = parent.Xml;
        }
    }

    public static class UnityContainerExtensions
    {
        public static IUnityContainer LoadConfiguration(this IUnityContainer container)
        {
            var section = ConfigurationManager.GetSection("unity") as UnityConfigurationSection;
            if (section == null)
                throw new ConfigurationErrorsException("The unity configuration section is missing.");
            var aliases = section.Xml.Elements().Where(e => e.Name.LocalName == "alias")
                .ToDictionary(e => (string)e.Attribute("alias"), e => (string)e.Attribute("type"));
            Func<string, Type> typeOf = name =>
                Type.GetType(aliases.ContainsKey(name) ? aliases[name] : name, true);
            var unnamed = section.Xml.Elements().First(e => e.Name.LocalName == "container" && e.Attribute("name") == null);
            foreach (var register in unnamed.Elements().Where(e => e.Name.LocalName == "register"))
            {
                var from = typeOf((string)register.Attribute("type"));
                var mapTo = (string)register.Attribute("mapTo");
                var lifetime = register.Elements().FirstOrDefault(e => e.Name.LocalName == "lifetime");
                container.RegisterType(from, mapTo == null ? from : typeOf(mapTo), (string)register.Attribute("name"),
                    lifetime != null && (string)lifetime.Attribute("type") == "singleton"
                        ? new ContainerControlledLifetimeManager() : (ITypeLifetimeManager)new TransientLifetimeManager());
            }
            return container;
        }
    }
}
