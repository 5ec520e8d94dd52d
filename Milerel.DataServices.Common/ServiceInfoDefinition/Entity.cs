using System.Xml.Serialization;
using System.Collections.Generic;
using System.Linq;

namespace Milerel.DataServices.Common.ServiceInfoDefinition
{
    /// <summary>
    /// Represents an EDM DataServices Entity defintion.
    /// </summary>
    [XmlRoot(ElementName = "Entity")]
    public class Entity
    {
        /// <summary>
        /// The Name of the entity.
        /// </summary>
        [XmlAttribute]
        public virtual string Name { get; set; }

        /// <summary>
        /// Starts at true, so an entity with no Enabled attribute in the XML is treated as
        /// included.
        /// </summary>
        bool _Enabled = true;

        /// <summary>
        /// A flag indicating whether or not the Entity should be included.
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
        /// The EntitySetName defines the name corresponding to the EntityName plus an "S" (e.g. EntityName=Orderline, EntitySetName=Orderlines).
        /// The EntitySet is the semantically plural or grouping name returned from a GET operation.
        /// </summary>
        [XmlAttribute]
        public string EntitySetName { get; set; }

        /// <summary>
        /// The EntityType defines whether or not the entity stands alone (e.g. Activity) or requires an association relationship (e.g. AcitivtyOption Activity).
        /// </summary>
        [XmlAttribute]
        public virtual EntityTypeEnum EntityType { get; set; }

        /// <summary>
        /// The MapPath defines the namespace and class name of the object being exposed as an Entity.
        /// </summary>
        [XmlAttribute]
        public virtual string MapPath { get; set; }

        /// <summary>
        /// A flag indicating whether or not to fetch this Entity type from cache.
        /// </summary>
        [XmlAttribute]
        public virtual bool FetchFromCache { get; set; }

        /// <summary>
        /// A flag indicating whether or not this entity requires the user to be authenticated.
        /// </summary>
        [XmlAttribute]
        public virtual bool IsAuthenticationRequired { get; set; }

        /// <summary>
        /// The floor or minimum API version required to consume this entity.
        /// </summary>
        [XmlAttribute]
        public virtual string FloorAPIVersion { get; set; }

        /// <summary>
        /// The ceiling, uper or maximum API version required to consume this entity.
        /// </summary>
        [XmlAttribute]
        public virtual string CeilingAPIVersion { get; set; }

        /// <summary>
        /// An array of AssociatedProperties that represents the primary key(s) of the Entity.
        /// </summary>
        [XmlArrayItem(ElementName = "Property")]
        public virtual List<AssociatedProperty> PrimaryKeys { get; set; }

        /// <summary>
        /// An array of Property objects representing the fields of the Entity.
        /// </summary>
        public virtual List<Property> Properties { get; set; }

        /// <summary>
        /// An array of NavigationProperties representing the navigation between Entities.
        /// Contains an AssociationName that can be used to find an Association that provides the full EDM Schema details.
        /// </summary>
        public virtual List<NavigationProperty> NavigationProperties { get; set; }

        /// <summary>
        /// An array of ValidationIssues that can be triggered by this Entity during a CRUD operation.
        /// </summary>
        public virtual List<ValidationIssue> ValidationIssues { get; set; }

        /// <summary>
        /// A "friendly name" used to provide a grouping of Entities, Associations and Operations that belong to the same family or API.
        /// E.g. Profile-API.
        /// </summary>
        [XmlAttribute]
        public virtual string AccessPoint { get; set; }

        /// <summary>
        /// A flag indicating whether or not the entity should be available for import via the import managment screen.
        /// </summary>
        [XmlAttribute]
        public virtual bool AvailableForImport { get; set; }

        // Not in XML, but provides a convenient means of getting just the name space.
        public string APINameSpace
        {
            get
            {
                // Splits only at the first period, so "Ns.Sub.Class" gives namespace "Ns". MapPath
                // must not be null here, or the getter throws.
                int firstPeriodPosition = MapPath.IndexOf('.');
                if (firstPeriodPosition == -1)
                {
                    // With no period the whole MapPath is returned, so this and APIObjectName
                    // yield the same string.
                    return MapPath;
                }
                else
                {
                    return MapPath.Substring(0,firstPeriodPosition);
                }
            }
        }

        // Not in XML, but provides a convenient means of getting just the class name.
        public string APIObjectName
        {
            get
            {
                int firstPeriodPosition = MapPath.IndexOf('.');
                if (firstPeriodPosition == -1)
                {
                    return MapPath;
                }
                else
                {
                    // Keeps everything after the first period, so "Ns.Sub.Class" gives
                    // "Sub.Class".
                    return MapPath.Substring(firstPeriodPosition + 1);
                }
            }
        }

        /// <summary>
        /// Returns an array of referenced Association objects.
        /// </summary>
        public List<Association> AssociationRefs( ServiceInformation currentServiceInfo )
        {
            List<Association> returnValue = null;

            // Returns null, not an empty list, when any of the three inputs is missing. Callers
            // must tell that case apart from "no matches".
            if( currentServiceInfo != null && currentServiceInfo.Associations != null && NavigationProperties != null )
            {
                returnValue = new List<Association>();
            
                foreach( NavigationProperty navProp in NavigationProperties )
                {
                    // Navigation properties whose AssociationName matches nothing are skipped
                    // silently, so the result can be shorter than NavigationProperties. Two
                    // navigation properties naming the same association add that association
                    // twice.
                    Association assocRef = currentServiceInfo.Associations.Where( c => c.Name == navProp.AssociationName ).FirstOrDefault();
                    if( assocRef != null )
                    {
                        returnValue.Add( assocRef );
                    }
                }
            }

            return returnValue;
        }
    }
}
