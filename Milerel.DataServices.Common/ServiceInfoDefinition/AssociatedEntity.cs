using System.Xml.Serialization;
using System.Collections.Generic;
using System.Linq;

namespace Milerel.DataServices.Common.ServiceInfoDefinition
{
    /// <summary>
    /// Represents an associated Entity type.
    /// </summary>
    [XmlRoot(ElementName = "AssociatedEntity")]
    public class AssociatedEntity
    {
        /// <summary>
        /// Name of the associated Entity.
        /// </summary>
        [XmlAttribute]
        public virtual string Name { get; set; }

        /// <summary>
        /// Multiplicity of the associated Entity.
        /// Determines either the AssociatedEntity..
        /// ..has 0-1 instance
        /// ..has 1 instance
        /// ..haze * instances
        /// of Entities that are associated
        /// </summary>
        [XmlAttribute]
        public virtual MultiplicityEnum Multiplicity { get; set; }

        /// <summary>
        /// An array of AssociatedProperties where each item represents one
        /// PrimaryKey for the corresponding PrincipalEntity.
        /// The position of each Property in the array determines which NonPrimaryKey
        /// in the DependentEntity the PrimaryKey is mapped to.
        /// </summary>
        [XmlArrayItem(ElementName = "Property")]
        public virtual List<AssociatedProperty> Properties { get; set; }

        // Not in XML, but provides a means of accessing referenced parent Entity for easier cross referencing.
        /// <summary>
        /// The referenced Entity object.
        /// </summary>
        public Entity EntityRef( ServiceInformation currentServiceInfo )
        {
            Entity returnValue = null;

            if( currentServiceInfo != null && currentServiceInfo.Entities != null )
            {
                // Lookup is by exact, case-sensitive name match; if several entities share the
                // name, the first one in list order wins. Returns null when nothing matches or
                // either the service info or its entity list is null.
                returnValue = currentServiceInfo.Entities.Where( c => c.Name == Name ).FirstOrDefault();
            }

            return returnValue;
        }

        /// <summary>
        /// Returns the string representation of the multiplicity used in the EDM XML of a CQRS service layer.
        /// </summary>
        public string MultiplicityString
        {
            get
            {
                // Maps the enum to the multiplicity notation used in the EDM association ends.
                switch (Multiplicity)
                {
                    case MultiplicityEnum.ZeroOrOne:
                        return "0..1";
                    case MultiplicityEnum.One:
                        return "1";
                    case MultiplicityEnum.Many:
                        return "*";
                    // Any value outside the three known members falls back to "0..1", the same
                    // output as ZeroOrOne, so an unexpected number in the XML is not reported.
                    default:
                        return "0..1";
                }
            }
        }
    }
}
