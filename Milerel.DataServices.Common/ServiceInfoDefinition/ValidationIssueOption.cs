using System.Xml.Serialization;

namespace Milerel.DataServices.Common.ServiceInfoDefinition
{
    /// <summary>
    /// Represents an option available for a Validation Issue.
    /// </summary>
    [XmlRoot(ElementName = "ValidationIssueOption")]
    public class ValidationIssueOption
    {
        /// <summary>
        /// The value that would be supplied in a ServiceBoxRequest resulting from this Validation Issue.
        /// </summary>
        [XmlAttribute]
        public string Value { get; set; }

        /// <summary>
        /// Explanatory configuration text; helps the CRUD team understand what resolution is implied by this option.
        /// </summary>
        [XmlAttribute]
        public string Description { get; set; }
    }
}
