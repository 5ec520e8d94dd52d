using System.Xml.Serialization;
using System.Collections.Generic;

namespace Milerel.DataServices.Common.ServiceInfoDefinition
{
    /// <summary>
    /// Represents a possible Validation Issue returned from an EDM Entity CRUD operation.
    /// </summary>
    [XmlRoot(ElementName = "ValidationIssue")]
    public class ValidationIssue
    {
        /// <summary>
        /// The name of the Validation Issue.
        /// </summary>
        [XmlAttribute]
        public string Name { get; set; }

        /// <summary>
        /// The System Manager Subsystem the Validation Issue was generated from.
        /// </summary>
        [XmlAttribute]
        public string Subsystem { get; set; }

        /// <summary>
        /// Text that helps the CRUD team understand what the Validation Issue is use to communicate.
        /// </summary>
        [XmlAttribute]
        public string Message { get; set; }

        /// <summary>
        /// The default ValidationIssueOption Value typically supplied to resolve this issue.
        /// </summary>
        [XmlAttribute]
        public string DefaultResponse { get; set; }


        /// <summary>
        /// An array of ValidationIssueOption values that can be chosen to resolve this Validation Issue.
        /// </summary>
        [XmlArrayItem( ElementName = "Option" )]
        public List<ValidationIssueOption> Options { get; set; }
    }
}
