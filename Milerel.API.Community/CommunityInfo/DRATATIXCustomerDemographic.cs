/*
 * Customer demographic extension that reads its organization ids from the business context and its
 * issuing branch from the parent customer when there is one. Its default branch comes from the
 * current user's security record when an application parameter allows it. Validate runs base
 * validation, then stamps the date and user whenever the child pickup code word is new or changed.
 */
using System;
using System.Data;
using System.Runtime.Serialization;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.Logging; 


namespace Milerel.API.Community.CommunityInfo 
{
	[Serializable]
	public class DRATATIXCustomerDemographic :Milerel.API.Generated.CommunityInfo.DRATATIXCustomerDemographic
	{
		/// Summary of the deserialization constructor.
		public DRATATIXCustomerDemographic(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		/// Summary of the default constructor.
		public DRATATIXCustomerDemographic() : base()
		{
		}
		
		///<inheritdoc/>
		public DRATATIXCustomerDemographic(BusinessObjectCollection Container) : base(Container)
		{
		}
				
		/// <inheritdoc/>
		public DRATATIXCustomerDemographic(BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
		{
		}
				
		/// <inheritdoc/>
		public DRATATIXCustomerDemographic(Schema Schema) : base(Schema)
		{
		}
		
		public override void Validate()
		{
			_logger.Debug("Start method: Validate");
			base.Validate();
            SetChildCareCodeWordUpdateInfo();
            _logger.Debug("End method: Validate");
        }

        /// <summary>
        /// While a parent object exists, the getter reads the parent customer's value. The setter
        /// writes only this object's own value, which is returned only when there is no parent.
        /// </summary>
        public override string DRATATIXIssuingBranch
        {
            get
            {
                if (ParentObject != null)
                {
                    return ((Milerel.API.Generated.CustomerInfo.Customer) ParentObject).DRATATIXIssuingBranch;
                }
                else
                {
                    return base.DRATATIXIssuingBranch;
                }
            }
            set
            {
                base.DRATATIXIssuingBranch = value;
            }
        }

        private void SetChildCareCodeWordUpdateInfo()
        {
            // A new row with a code word, or any row whose code word differs from the loaded
            // value, gets stamped. The comparison ignores case, so changing only the letter case
            // does not count as a change.
            if ((IsNewObjectFlag && !string.IsNullOrEmpty(DRATATIXChildPickupCodeWord)) ||
                        !string.Equals(DRATATIXChildPickupCodeWord, get_GetOriginalPropertyValue(nameof(DRATATIXChildPickupCodeWord))?.ToString(), StringComparison.InvariantCultureIgnoreCase))
            {
                // indicates new code word
                DRATATIXChildPickupCodeLastUpdated = Global.App.ServerDateTime.Date;
                // The stamp is the server date with its time part dropped, plus the current user
                // id.
                DRATATIXChildPickupCodeLastUpdatedBy = Global.App.Context.UserId;
            }
        }

        public override String DRATATIXOrgId
        {
            get
            {
                // Both organization ids always come from the current business context rather than
                // any stored value.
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

        public override String DRATATIXDefaultBranch
        {
            get
            {
                String _branch = null;
                // The branch is the current user's branch code only when the parameter's value is
                // "Y", compared without regard to case. If the parameter is missing or holds any
                // other value, the result is null.
                if (String.Equals(DRATATIXCachedApplicationParameter.GetCachedData(BusinessContext, DRATATIXOrgId, DRATATIXOrgUnitId, "USR", "USR_Y_DEFAULT_BRANCH_FROM_USER_CL_CRM360")?.ParameterValue,
                                      "Y", StringComparison.InvariantCultureIgnoreCase))
                    _branch = CachedDRATATIXPersonaSecurityUser.GetCachedData(BusinessContext, BusinessContext.UserId).DRATATIXBranchCode;
                return _branch;
            }
        }

        private static Logger _logger = LogManager.GetLogger("Milerel.API.Community");
    }
}
