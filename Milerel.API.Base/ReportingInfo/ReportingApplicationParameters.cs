using System;
using System.Text;

using Milerel.API.Core;
using Milerel.API.Core.Validation;

using Milerel.API.Generated;
using Milerel.API.Generated.ReportingInfo;
using TIMSS.Common;
using TIMSS.Enumerations;

namespace Milerel.API.Base.ReportingInfo
{
    /// <summary>
    /// Collection of reporting application parameters, sorted in the base class's natural order
    /// after a fill.
    /// </summary>
    [Serializable()]
    class ReportingApplicationParameters : Milerel.API.Generated.ReportingInfo.ReportingApplicationParameters
    {
        #region Constructor Region
        public ReportingApplicationParameters(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {

        }

        /// <summary>
        /// Constructor when creating a new object from scratch in the code
        /// </summary>
        public ReportingApplicationParameters() : base()
        {

        }

        /// <summary>
        /// Builds the collection for a given user, organization and organization unit.
        /// </summary>
        public ReportingApplicationParameters (string UserId,string OrgId,string OrgUnitId) : base(UserId,OrgId, OrgUnitId) { }

        /// <summary>
        /// Constructor when creating a new object in a Collection
        /// </summary>
        /// <param name="Name"> The query name of the collection.</param>
        /// <param name="ParentObject"> The parent object of the collection.</param>
        public ReportingApplicationParameters(string Name, BusinessObject ParentObject) : base(Name, ParentObject) { }
        #endregion

        #region Business Logic Region

        /// <summary>
        /// Held for the generated base; this class never assigns it.
        /// </summary>
        private Milerel.API.Generated.ReportingInfo.ReportingApplication oReportingApplication = null;
  
        /// <summary>
        /// Query and fill the Search Parameters collection
        /// </summary>
        public override void Fill()
        {
            StringBuilder sbFilter = new StringBuilder();

            // The query runs first; clearing the sort properties afterwards makes Sort fall back
            // to the default order.
            base.Fill();
            this.SortProperties.Clear();
            this.Sort();
        }
        #endregion
    }
}
