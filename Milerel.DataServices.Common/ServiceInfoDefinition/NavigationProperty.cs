using System.Xml.Serialization;
using System.Linq;

namespace Milerel.DataServices.Common.ServiceInfoDefinition
{
    /// <summary>
    /// Represents an EDM navigation property.
    /// Maps to the same concept as a database foreign-key relationship; links a principal entity to dependent entity via Association.
    /// </summary>
    [XmlRoot(ElementName = "NavigationProperty")]
    public class NavigationProperty
    {
        /// <summary>
        /// The DataServices EDM Schema Name of the NavigationProperty.
        /// </summary>
        [XmlAttribute]
        public virtual string Name { get; set; }

        /// <summary>
        /// Defaults to true, so a missing Enabled attribute keeps the navigation property enabled.
        /// </summary>
        bool _Enabled = true;

        /// <summary>
        /// A flag indicating whether or not the complex property is enabled (i.e. should be included in the service layer and regeneration).
        /// </summary>
        [XmlAttribute]
        public virtual bool Enabled
        {
            get
            {
                return _Enabled;
            }
            set
            {
                _Enabled = value;
            }
        }

        /// <summary>
        /// The referenced AssociationName.
        /// </summary>
        [XmlAttribute]
        public virtual string AssociationName { get; set; }

        // Not in XML, but provides a means of accessing referenced Association object.
        /// <summary>
        /// The referenced Association.
        /// </summary>
        public Association AssociationRef( ServiceInformation currentServiceInfo )
        {
            Association returnValue = null;

            if( currentServiceInfo != null && currentServiceInfo.Associations != null )
            {
                // First association with the exact same name wins. Returns null when nothing
                // matches or the inputs are null.
                returnValue = currentServiceInfo.Associations.Where( c => c.Name == AssociationName ).FirstOrDefault();
            }

            return returnValue;
        }

        // Not in XML, but provides a means of accessing referenced Association object's AssociatedEntity object for convenience.
        /// <summary>
        /// The associated entity referenced, corresponding to the Association object with the same name as the AssociationName.
        /// </summary>
        public AssociatedEntity AssociatedEntityRef( ServiceInformation currentServiceInfo, string parentEntityName )
        {
            // AssociationRef can return null, in which case null is returned. Dependent can be null
            // as well; that case is not guarded before the dereference below.
            Association assocRef = AssociationRef(currentServiceInfo);

            if( assocRef == null )
            {
                return null;
            }

            // If the dependent is the same name as this is the parent, the associated entity is the principal, otherwise, it's the dependent.
            return ( assocRef.Dependent.Name == parentEntityName ) ? assocRef.Principal : assocRef.Dependent;
        }
    }
}
