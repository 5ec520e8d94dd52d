using System;
using System.Data;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using TIMSS.Common;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.GlobalDataCacheInfo;

// Default any assembly tags here

namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>
    /// Constituent role business object. It keeps DisplayOrder and PrimaryFlag read-only and checks
    /// the dates, the primary role and duplicate roles for each customer.
    /// </summary>
    [Serializable()]
    public class CustomerConstituentRole: Milerel.API.Generated.CustomerInfo.CustomerConstituentRole
	{
        #region Serialization
        /// <summary>
		/// CustomerConstituentRole derived constructor that supports serialization
		/// </summary>
		/// <param name="info">SerializationInfo</param>
		/// <param name="context">StreamingContext</param>
		public CustomerConstituentRole(SerializationInfo info, StreamingContext context) : base(info, context)
		{
		}
        #endregion

        #region Constructors
        /// <summary>
        /// CustomerConstituentRole derived constructor
        /// </summary>
		public CustomerConstituentRole() : base()
		{
 		    // No implementation necessary
		}

		/// <summary>
        /// CustomerConstituentRole derived constructor
        /// </summary>
        /// <param name="Container"></param>
		public CustomerConstituentRole(BusinessObjectCollection Container) : base(Container)
		{
		}

		/// <summary>
        /// CustomerConstituentRole derived constructor
        /// </summary>
        /// <param name="Container"></param>
        /// <param name="Row"></param>
		public CustomerConstituentRole(BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
		{
		}

		/// <summary>
        /// CustomerConstituentRole derived constructor
        /// </summary>
        /// <param name="Schema"></param>
		public CustomerConstituentRole(Schema Schema) : base(Schema)
		{
		}
        #endregion

        #region Methods

        /// <summary>
        /// Set  DisplayOderProperty.
        /// </summary>
        private void SetConstituentRoleCode()
        {
            // DisplayOrder is read-only, so it is unlocked only long enough to copy the value from
            // the cached role code, then locked again.
            this.set_ReadOnly("DisplayOrder", false);
            this.DisplayOrder = this.GetDisplayOrder(this.ConstituentRoleCode);
            this.set_ReadOnly("DisplayOrder", true);
        }

        /// <summary>
        /// Virtual method which allows for final manipulation of data after fill.
        /// </summary>
        public override void OnFillComplete()
        {
            // The lock is set after the base fill, so loaded rows leave DisplayOrder and
            // PrimaryFlag uneditable.
            base.OnFillComplete();

            //Make DisplayOrderProperty and PrimaryFlags ReadOnly
            this.set_ReadOnly("DisplayOrder", true);
            this.set_ReadOnly("PrimaryFlag", true);
        }

        /// <summary>
        /// Virtual method which allows for property initialization
        /// </summary>
        public override void SetDefaults()
        {
            base.SetDefaults();
            this.set_ReadOnly("DisplayOrder", true);

            if (this.CurrentOpenBatchInfo == null)
            {
                // With no open batch, the begin date is the server's current date with the time
                // part dropped; otherwise it is the batch date.
                BeginDate = Global.App.ServerDateTime.Date;
            }
            else
            {
                BeginDate = this.CurrentOpenBatchInfo.BatchDate;
            }

            // Check to see if Primary Role Exists; a new role is primary only when none does.
            this.PrimaryFlag = !CustomerCommon.HelperObject.IsPrimaryRoleCountExists(MasterCustomerId, SubCustomerId, true, this);

            // PrimaryFlag is decided by the helper and then locked against edits.
            this.set_ReadOnly("PrimaryFlag", true);

        }

        /// <summary>
        /// Virtual method which allows for business validation. This method is called
        /// once all required and field editor validations are passed.
        /// </summary>
        public override void Validate()
        {
            //Remove any Issues that contain the Key INVALID_CONSTITUENT_ROLE_END_DATE_ISSUE
            this.ValidationIssues.Remove(IssueBase.GetIssueKey("INVALID_CONSTITUENT_ROLE_END_DATE_ISSUE", this, "INVALID_CONSTITUENT_ROLE_END_DATE_ISSUE"));

            // Set Constituent Role Code
            this.SetConstituentRoleCode();

            // DisplayOrder is refreshed before base validation, so base checks see the current
            // role code's order.
            base.Validate();

          

            // Check End Date.
            this.ValidationIssues.Assert((this.EndDate != DateTime.MinValue) && (this.EndDate < this.BeginDate),
                                        new IssueBase("INVALID_CONSTITUENT_ROLE_END_DATE_ISSUE", this, "INVALID_CONSTITUENT_ROLE_END_DATE_ISSUE"));

            //Check End Date is availble for Primary flag
            this.ValidationIssues.Assert(this.PrimaryFlag && this.EndDate != DateTime.MinValue,
                                        new IssueBase("INVALID_PRIMARY_CONSTITUENT_ROLE_END_DATE_ISSUE", this, "INVALID_PRIMARY_CONSTITUENT_ROLE_END_DATE_ISSUE"));
            

            // Check to see if constituent role exists
            if (this.IsNewObjectFlag || !TIMSS.Common.Utilities.StringsEqual(this.get_GetOriginalPropertyValue("ConstituentRoleCode").ToString(), this.ConstituentRoleCode, true))
            {
                // The duplicate check runs only for new records or when the role code changed
                // (case-insensitive), so an unchanged saved role is not flagged against itself.
                this.ValidationIssues.Assert(CustomerCommon.HelperObject.IsConstituentRoleExists(MasterCustomerId, SubCustomerId, ConstituentRoleCode, this),
                                                new IssueBase("CONSTITUENT_ROLE_ALREADY_EXISTS_ISSUE", this, "CONSTITUENT_ROLE_ALREADY_EXISTS_ISSUE",
                                                new string[]{this.GetCodeDetail("ConstituentRoleCode").Description}));
            }


        }

        /// <summary>
        /// Method to return filter on save
        /// </summary>
        /// <returns>Filter</returns>
        private Filter GetFilterOnSave()
        {
            // Filters the related rows to the same customer, excluding this role's own id. The
            // same filter is used on both create and delete.
            Filter filter = new Filter(this.Schema);

            filter.Add("MasterCustomerId", MasterCustomerId);
            filter.Add("SubCustomerId", this.SubCustomerId.ToString());
            filter.Add("CustomerConstituentRoleId", TIMSS.Enumerations.QueryOperatorEnum.NotEqualTo, this.CustomerConstituentRoleId.ToString());

            return filter;
        }

        /// <summary>
        /// Method to return Filter for FilterForRelatedObjectsOnCreate property
        /// to filter child business on other customer and role type
        /// </summary>
        protected override Filter FilterForRelatedObjectsOnCreate
        {
            get
            {
                return GetFilterOnSave();
            }
        }

        /// <summary>
        /// Method to return Filter for FilterForRelatedObjectsOnDelete property
        /// to filter child business on other customer and role type
        /// </summary>
        protected override Filter FilterForRelatedObjectsOnDelete
        {
            get
            {
                return GetFilterOnSave();
            }
        }

        /// <summary>
        /// It will return the display order value on basis of short description.
        /// </summary>
        /// <param name="strCode"></param>
        /// <returns>Integer</returns>
        private int GetDisplayOrder(string strCode)
        {
            // Looks up the role code in the cached CUS / CONSTITUENT_ROLE application codes.
            return CachedApplicationCode.GetCachedData(this.BusinessContext, "CUS", "CONSTITUENT_ROLE", strCode).DisplayOrder;
        }

        #endregion

    }
}
