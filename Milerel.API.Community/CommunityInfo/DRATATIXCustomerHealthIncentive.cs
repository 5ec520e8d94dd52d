/*
 * Health incentive business object whose organization and organization unit ids always come from
 * the current business context. Every read therefore returns the session's values, whatever the
 * loaded row holds, while the other members come from the generated base.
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
	public class DRATATIXCustomerHealthIncentive :Milerel.API.Generated.CommunityInfo.DRATATIXCustomerHealthIncentive
	{
		/// Summary of the deserialization constructor.
		public DRATATIXCustomerHealthIncentive(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		/// Summary of the default constructor.
		public DRATATIXCustomerHealthIncentive() : base()
		{
		}
		
		///<inheritdoc/>
		public DRATATIXCustomerHealthIncentive(BusinessObjectCollection Container) : base(Container)
		{
		}
				
		/// <inheritdoc/>
		public DRATATIXCustomerHealthIncentive(BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
		{
		}
				
		/// <inheritdoc/>
		public DRATATIXCustomerHealthIncentive(Schema Schema) : base(Schema)
		{
		}

        /// <summary>
        /// Only the getter is overridden. Any value loaded into this column is hidden behind the
        /// context's OrgId, and the same holds for the org unit id below.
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
