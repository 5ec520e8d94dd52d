using System.Xml.Serialization;
using System.Linq;

namespace Milerel.DataServices.Common.ServiceInfoDefinition
{
    /// <summary>
    /// Represents an Entity Property.
    /// </summary>
    [XmlRoot(ElementName = "FixedProperty")]
    public class FixedProperty
    {
        /// <summary>
        /// The EDM Entity property Name of this field.
        /// To be used as the JSON or XML object key.
        /// </summary>
        [XmlAttribute]
        public virtual string Name { get; set; }
        
        /// <summary>
        /// The .NET data type of this Property. May be a .NET type that is supported by EDM (e.g. Entity, Complex, Primitive).
        /// </summary>
        [XmlAttribute]
        public virtual string DataType { get; set; }

        /// <summary>
        /// The namespace and class name of this Property.
        /// Typically used for directive based merge applications.
        /// </summary>
        [XmlAttribute]
        public virtual string MapPath { get; set; }

        /// <summary>
        /// Name of the association to find (using the NavigationProperty.AssociationName and finding an Association that matches it)
        /// </summary>
        [XmlAttribute]
        public virtual string AssociationName { get; set; }

        // Not in XML, but provides a means of accessing referenced AccociationName..
        /// <summary>
        /// The referenced Association object.
        /// </summary>
        public Association AssociationRef( ServiceInformation currentServiceInfo )
        {
            Association returnValue = null;

            if( currentServiceInfo != null && currentServiceInfo.Associations != null )
            {
                // Exact name match on AssociationName; the first match wins. Returns null when
                // nothing matches or when the service info or its associations are null.
                returnValue = currentServiceInfo.Associations.Where( c => c.Name == AssociationName ).FirstOrDefault();
            }

            return returnValue;
        }
    }
}
