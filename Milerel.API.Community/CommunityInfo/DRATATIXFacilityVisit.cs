/*
 * Facility visit business object whose organization and organization unit ids always come from the
 * current business context. Each read reflects the session's values rather than the stored row,
 * and the other members come from the generated base.
 */
using System;
using System.Data;
using System.Runtime.Serialization;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.Logging; 


namespace Milerel.API.Community.CommunityInfo 
{
	[Serializable]
	public class DRATATIXFacilityVisit :Milerel.API.Generated.CommunityInfo.DRATATIXFacilityVisit
	{
		/// Summary of the deserialization constructor.
		public DRATATIXFacilityVisit(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		/// Summary of the default constructor.
		public DRATATIXFacilityVisit() : base()
		{
		}
		
		///<inheritdoc/>
		public DRATATIXFacilityVisit(BusinessObjectCollection Container) : base(Container)
		{
		}
				
		/// <inheritdoc/>
		public DRATATIXFacilityVisit(BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
		{
		}
				
		/// <inheritdoc/>
		public DRATATIXFacilityVisit(Schema Schema) : base(Schema)
		{
		}

        /// <summary>
        /// Only the getter is overridden. The context's OrgId replaces any loaded value on read,
        /// and the org unit id below follows the same rule.
        /// </summary>
        public override String DRATATIXOrgId
        {
            get
            {
                return this.BusinessContext.OrgId;
            }
        }

        public override String DRATATIXOrgUnitId
        {
            get
            {
                return this.BusinessContext.OrgUnitId;
            }
        }

        private static Logger _logger = LogManager.GetLogger("Milerel.API.Community");
    }
}
