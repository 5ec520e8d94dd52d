using System.Xml.Serialization;
using System.Linq;
using System.Collections.Generic;

namespace Milerel.DataServices.Common.ServiceInfoDefinition
{
    /// <summary>
    /// Represents a service operation available in DataServices.
    /// </summary>
    [XmlRoot(ElementName = "ServiceOperation")]
    public class ServiceOperation
    {
        /// <summary>
        /// The name of the operation.
        /// </summary>
        [XmlAttribute]
        public virtual string Name { get; set; }

        /// <summary>
        /// An array of Parameter objects.
        /// </summary>
        [XmlArrayItem( ElementName = "Parameter" )]
        public virtual List<ServiceParameter> Parameters { get; set; }

        /// <summary>
        /// A flag indicating whether or this this operation requires authentication.
        /// Authentication is setup and handled by the Milerel ERP system, independently of DataServices.
        /// </summary>
        [XmlAttribute]
        public virtual bool IsAuthenticationRequired { get; set; }

        /// <summary>
        /// The floor or minimum API version required to consume this entity.
        /// </summary>
        [XmlAttribute]
        public virtual string FloorAPIVersion { get; set; }

        /// <summary>
        /// The layer identifier of the operation.
        /// </summary>
        [XmlAttribute]
        public virtual long LayerId { get; set; }

        /// <summary>
        /// A "friendly name" used to provide a grouping of Entities, Associations and Operations that belong to the same family or API.
        /// E.g. Account-API.
        /// </summary>
        [XmlAttribute]
        public virtual string AccessPoint { get; set; }

        /// <summary>
        /// The type of operation (Read, Insert/Create, Update or Delete).
        /// </summary>
        [XmlAttribute]
        public virtual OperationTypeEnum OperationType { get; set; }

        /// <summary>
        /// A flag indicating whether or not the entity should be available for import via the import managment screen.
        /// </summary>
        [XmlAttribute]
        public virtual bool AvailableForImport { get; set; }

        /// <summary>
        /// Returns the DataServices EDM data type of the first ServiceParameter that has the "input" direction.
        /// </summary>
        public string GetInputParameterDataType()
        {
            string returnValue = "";

            // Direction is lowercased, so "Input" also matches. Throws if Parameters is null or if
            // any parameter checked before a match has a null Direction.
            ServiceParameter inParam = Parameters.Where(c => c.Direction.ToLower() == "input").FirstOrDefault();

            // Returns an empty string, never null, when there is no input parameter.
            if( inParam != null )
                returnValue = inParam.DataType;

            return returnValue;
        }

        /// <summary>
        /// Returns the DataServices EDM data type of the first ServiceParameter that has the "output" direction.
        /// </summary>
        public string GetOutParameterDataType()
        {
            string returnValue = "";

            // Same matching rules as the input lookup, including the exceptions on a null
            // Parameters list or a null Direction.
            ServiceParameter outParam = Parameters.Where(c => c.Direction.ToLower() == "output").FirstOrDefault();

            if( outParam != null )
                returnValue = outParam.DataType;

            return returnValue;
        }
    }

}
