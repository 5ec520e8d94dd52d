using System.Collections.Generic;
using System.Xml.Serialization;

namespace Milerel.DataServices.Common.ServiceInfoDefinition
{
    /// <summary>
    /// Contains a complete listing of all EDM Entities, Associations and ServiceOperations that map to DataServices implementation.
    /// </summary>
    [XmlRoot(ElementName = "ServiceInformation")]
    public class ServiceInformation
    {
        /// <summary>
        /// An array of Entity objects.
        /// </summary>
        public virtual List<Entity> Entities { get; set; }

        /// <summary>
        /// An array of Association objects.
        /// </summary>
        public virtual List<Association> Associations { get; set; }

        /// <summary>
        /// An array of ServiceOperation objects.
        /// </summary>
        public virtual List<ServiceOperation> ServiceOperations { get; set; }

        /// <summary>
        /// An array of ValidationIssue objects.
        /// </summary>
        public virtual List<ValidationIssue> ValidationIssues { get; set; }
    }
}
