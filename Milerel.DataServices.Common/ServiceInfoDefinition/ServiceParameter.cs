using System.Xml.Serialization;

namespace Milerel.DataServices.Common.ServiceInfoDefinition
{
    /// <summary>
    /// Represents a service operation Parameter.
    /// </summary>
    [XmlRoot(ElementName = "ServiceParameter")]
    public class ServiceParameter
    {
        /// <summary>
        /// The data type of the Parameter. May be a primitive type or a type supported by EDM Complex Types.
        /// </summary>
        [XmlAttribute]
        public virtual string DataType { get; set; }

        /// <summary>
        /// Direction of the parameter. Allowed values are "input" "output"
        /// </summary>
        [XmlAttribute]
        public virtual string Direction { get; set; }

        /// <summary>
        /// Whether or not this parameter is primitive.
        /// </summary>
        [XmlAttribute]
        public virtual bool IsPrimitive { get; set; }
    }
}
