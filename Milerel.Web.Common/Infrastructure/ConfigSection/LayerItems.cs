using System;
using System.Xml.Serialization;

namespace Milerel.Web.Common.Infrastructure.ConfigSection
{
    /// <summary>
    /// One layered assembly of Environment.xml (ControllerLayers, ModelLayers, RepositoryLayers):
    /// its file, the namespace scanned for types and its priority (lower wins).
    /// </summary>
    [Serializable]
    public class LayerItem
    {
        [XmlAttribute]
        public int Priority { get; set; }
        [XmlAttribute]
        public string Name { get; set; }
        [XmlAttribute]
        public string FilePath { get; set; }
        [XmlAttribute]
        public string RootNamespace { get; set; }
    }

    /// <summary>
    /// Where the loaders found a class: the priority of its layer, its namespace and its type.
    /// </summary>
    public class LayerMapItem
    {
        public int Priority { get; set; }
        public string Namespace { get; set; }
        public Type ClassType { get; set; }
    }

    /// <summary>
    /// A layer folder (views, localization files, choosers) with its priority.
    /// </summary>
    [Serializable]
    public class SimpleLayerItem
    {
        [XmlAttribute]
        public int Priority { get; set; }
        [XmlAttribute]
        public string Path { get; set; }
    }

    /// <summary>
    /// A script or content layer: the folders used in debug and in release mode.
    /// </summary>
    [Serializable]
    public class ResourceLayerItem
    {
        [XmlAttribute]
        public int Priority { get; set; }
        [XmlAttribute]
        public string DebugPath { get; set; }
        [XmlAttribute]
        public string ReleasePath { get; set; }
    }

    /// <summary>
    /// An entry of ScriptBundles or StyleBundles; no code reads its contents yet.
    /// </summary>
    [Serializable]
    public class BundleItem
    {
    }
}
