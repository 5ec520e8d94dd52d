using System.Xml.Serialization;
using System.Linq;

namespace Milerel.DataServices.Common.ServiceInfoDefinition
{
    /// <summary>
    /// Represents an associated Property type.
    /// </summary>
    [XmlRoot(ElementName = "AssociatedProperty")]
    public class AssociatedProperty
    {
        /// <summary>
        /// Name of the associated Property.
        /// </summary>
        [XmlAttribute]
        public virtual string Name { get; set; }

        // Not in XML, but provides a means of accessing referenced parent Property for easier cross referencing.
        /// <summary>
        /// The referenced Property object.
        /// </summary>
        public Property PropertyRef( Entity parentEntity )
        {
            Property returnValue = null;

            if( parentEntity != null && parentEntity.Properties != null )
            {
                // Matches the name exactly and case-sensitively against the given entity's
                // Properties only, not its PrimaryKeys list. Returns null when there is no match
                // or when the entity or its properties are null.
                returnValue = parentEntity.Properties.Where( c => c.Name == Name ).FirstOrDefault();
            }

            return returnValue;
        }
    }
}
