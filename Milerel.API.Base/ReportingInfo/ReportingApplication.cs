using System;
using System.Data;

using TIMSS.Enumerations;

using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated;
using Milerel.API.Generated.ReportingInfo;
using TIMSS.Common;
using Milerel.API.Generated.GlobalDataCacheInfo;

namespace Milerel.API.Base.ReportingInfo
{
    /// <summary>
    /// Reporting application that exposes the user's run and view rights for online reports.
    /// </summary>
    [Serializable()]
    class ReportingApplication : Milerel.API.Generated.ReportingInfo.ReportingApplication
    {
        #region Constructor Region
        /// <summary>
        /// Constructor when creating a new object from scratch in the code
        /// </summary>
        public ReportingApplication()
            : base()
        {

        }

        /// <summary>
        /// Constructor when creating a new object in a Collection
        /// </summary>
        /// <param name="Container"></param>
        public ReportingApplication(BusinessObjectCollection Container) : base(Container) { }

        /// <summary>
        /// Constructor for when creating business objects from Query results
        /// </summary>
        /// <param name="Container"></param>
        /// <param name="Row"></param>
        public ReportingApplication(BusinessObjectCollection Container, DataRow Row) : base(Container, Row) { }

        /// <summary>
        /// Constructor when you need a detached business object 
        /// You should always prefer to use the other constructors 
        /// (with a Container) if one is available
        /// </summary>
        /// <param name="Schema"></param>
        public ReportingApplication(Schema Schema) : base(Schema) { }
        #endregion


        /// <summary>
        /// Deserialization constructor; passes the serialized state straight to the base class.
        /// </summary>
        public ReportingApplication(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {

        }


        #region Business Logic Region

        /// <summary>
        /// Determines the app security for the User Online Report
        /// </summary>
        public override bool HasRunPermission
        {
            get
            {

                // Looks up the cached persona security assignment for the RUN action in the
                // current organization and unit.
                CachedPersonaSecurityAssignedUserApplicationView oCachedPersonaSecurityAssignedUser = CachedPersonaSecurityAssignedUserApplicationView.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId, "ONLINEREPORT", BusinessContext.UserId, Application, "RUN");

                // Any cached assignment at all grants the right; no field of it is checked.
                if (oCachedPersonaSecurityAssignedUser == null) return false;

                return true;
            }
        }

        /// <summary>
        /// Determines the app security for the User Online Report - View
        /// </summary>
        public override bool HasViewPermission
        {
            get
            {
                // Same lookup as HasRunPermission but for the VIEW action.
                CachedPersonaSecurityAssignedUserApplicationView oCachedPersonaSecurityAssignedUser = CachedPersonaSecurityAssignedUserApplicationView.GetCachedData(BusinessContext, BusinessContext.OrgId, BusinessContext.OrgUnitId, "ONLINEREPORT", BusinessContext.UserId, Application,"VIEW");

                if (oCachedPersonaSecurityAssignedUser == null) return false;

                return true;
            }
        }

        #endregion
    }
}
