using System;
using System.Data;

using Milerel.API.Core;
using Milerel.API.Core.Validation;

using Milerel.API.Generated;
using Milerel.API.Generated.ReportingInfo;
using TIMSS.Common;
using TIMSS.Enumerations;

namespace Milerel.API.Base.ReportingInfo
{
    /// <summary>
    /// Parameter of a reporting application; adds nothing beyond the generated base class.
    /// </summary>
    [Serializable()]
    class ReportingApplicationParameter : Milerel.API.Generated.ReportingInfo.ReportingApplicationParameter
    {
        #region Constructor Region
        /// <summary>
        /// Constructor when creating a new object from scratch in the code
        /// </summary>
        public ReportingApplicationParameter()
            : base()
        {

        }

        /// <summary>
        /// Constructor when creating a new object in a Collection
        /// </summary>
        /// <param name="Container"></param>
        public ReportingApplicationParameter(BusinessObjectCollection Container) : base(Container) { }

        /// <summary>
        /// Constructor for when creating business objects from Query results
        /// </summary>
        /// <param name="Container"></param>
        /// <param name="Row"></param>
        public ReportingApplicationParameter(BusinessObjectCollection Container, DataRow Row) : base(Container, Row) { }

        /// <summary>
        /// Constructor when you need a detached business object 
        /// You should always prefer to use the other constructors 
        /// (with a Container) if one is available
        /// </summary>
        /// <param name="Schema"></param>
        public ReportingApplicationParameter(Schema Schema) : base(Schema) { }
        #endregion

        /// <summary>
        /// Deserialization constructor; passes the serialized state straight to the base class.
        /// </summary>
        public ReportingApplicationParameter(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {

        }
    }
}
