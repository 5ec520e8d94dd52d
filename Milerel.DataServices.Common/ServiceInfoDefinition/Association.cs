using System.Xml.Serialization;

namespace Milerel.DataServices.Common.ServiceInfoDefinition
{
    /// <summary>
    /// Represents an EDM Association between a principal Entity and its DependentEntity.
    /// </summary>
    [XmlRoot(ElementName = "Association")]
    public class Association
    {
        /// <summary>
        /// The Name of the Association.
        /// </summary>
        [XmlAttribute]
        public virtual string Name { get; set; }

        /// <summary>
        /// Backing field defaults to true, so an Association read from XML with no Enabled
        /// attribute stays enabled.
        /// </summary>
        bool _Enabled = true;

        /// <summary>
        /// A flag indicating whether or not the Association should be included.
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
                // No validation here; whether a disabled association is honoured is up to the
                // callers that read this flag.
                _Enabled = value;
            }
        }

        /// <summary>
        /// MapPath is used for any directive based template.
        /// It is set the same as the Association's Name by default (no need to change).
        /// </summary>
        [XmlAttribute]
        public virtual string MapPath { get; set; }

        /// <summary>
        /// The principal portion of the association.
        /// </summary>
        public virtual AssociatedEntity Principal { get; set; }

        /// <summary>
        /// The dependent portion of the association.
        /// </summary>
        public virtual AssociatedEntity Dependent { get; set; }

        /// <summary>
        /// Name of the principal Entity (not in XML).
        /// </summary>
        [XmlIgnore]
        public string FromEntity
        {
            get { return Principal == null ? null : Principal.Name; }
        }

        /// <summary>
        /// Name of the dependent Entity (not in XML).
        /// </summary>
        [XmlIgnore]
        public string ToEntity
        {
            get { return Dependent == null ? null : Dependent.Name; }
        }
    }
}
