/*
 * Adds customer-derived display values and status rules to a membership associate on an order. The
 * name, job title, facility card number and age are read from the linked customer and are empty
 * when there is none. Validation runs the base rules first. It then checks that reactivating an
 * associate does not exceed the allowed associate count. Finally it keeps DRATATIXCycleEndDate in
 * step with moves into and out of the Cancelled status.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Runtime.Serialization;
using System.Resources;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Generated.MeetingInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.DatabaseInfo.Functions.TableValued;
using Milerel.API.Community.CustomerInfo;
using Milerel.API.Generated.CommunityInfo;

namespace Milerel.API.Community.OrderInfo
{
    [Serializable()]
    public class OrderMembershipAssociate : Milerel.API.Generated.OrderInfo.OrderMembershipAssociate
    {
        /// <summary>
        /// These status values are compared case-insensitively under the current culture.
        /// </summary>
        private const string C_ActiveAssociateStatusCode = "Active";
        private const string C_CancelledAssociateStatusCode = "Cancelled";
        /// <summary>
        /// <br>This method is called when an instance of this class is being constructed via deserialization</br>
        /// </summary>
        /// <param name="info"></param>
        /// <param name="context"></param>
        public OrderMembershipAssociate(SerializationInfo info, StreamingContext context)
            : base(info,context)
        {
        }
        /// <summary>
        ///<br> This method Will be called when a new instance of this class is being constructed,</br>
        /// if the user has not specified a schema name then the default schema name will be used.
        /// </summary>
        public OrderMembershipAssociate()
            : base()
        {
        }
        public OrderMembershipAssociate(BusinessObjectCollection Container)
            : base(Container)
        {
        }
        public OrderMembershipAssociate(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row)
        {
        }
        public OrderMembershipAssociate(Schema Schema)
            : base(Schema)
        {
        }

        public override string AssociateName
        {
            get
            {
                if (this.Customer != null)
                    return this.Customer.LastFirstName;
                else
                    return string.Empty;
            }
        }

        public override string AssociateJobTitle
        {
            get
            {
                if (this.Customer != null)
                {
                    // A customer with no primary address gives an empty job title.
                    return this.Customer.PrimaryAddress != null ? this.Customer.PrimaryAddress.JobTitle : string.Empty;
                }
                else
                    return string.Empty;
            }
        }

        public override string FacilityCardNo
        {
            get
            {
                if (this.Customer != null)
                {
                    return this.Customer.DRATATIXFacilityCardNumber;
                }
                else
                    return string.Empty;
            }
        }

        public override string Age
        {
            get
            {
                if (this.Customer != null)
                {
                    // The age text is computed by CustomerCommon from the birth date on the
                    // customer's individual record.
                    return CustomerCommon.CalculateAgeMonthsAndYears(this.Customer.IndividualCustomerInfo.BirthDate);
                }
                else
                    return string.Empty;
            }
        }

        //Generic variable to hold current associate member count
        int _intCurrentAssociateCount = 0;
        /// <summary>
        /// Both counts are instance fields. CurrentAssociateMemberCount fills them and
        /// ValidateMembershipAssociatesLimit reads them. They start at 0 and keep their last values
        /// between validations.
        /// </summary>
        int _intAllowedMembershipCount = 0;

        public override void Validate()
        {
            base.Validate();

            ValidateMembershipAssociatesLimit();
            // An associate created as Cancelled, or changed from another status to Cancelled, gets
            // today's server date as its cycle end. One leaving Cancelled has the end date cleared
            // to DateTime.MinValue. Other cases leave the date unchanged.
            if ((this.IsNewObjectFlag && string.Equals(this.AssociateStatusCode, C_CancelledAssociateStatusCode, StringComparison.CurrentCultureIgnoreCase)) ||
                (!this.IsNewObjectFlag && !string.Equals(this.get_GetOriginalPropertyValue("AssociateStatusCode").ToString(), C_CancelledAssociateStatusCode, StringComparison.CurrentCultureIgnoreCase) &&
                    string.Equals(this.AssociateStatusCode, C_CancelledAssociateStatusCode, StringComparison.CurrentCultureIgnoreCase)))
            {
                this.DRATATIXCycleEndDate = Global.App.ServerDateTime.Date;
            }
            else if (!this.IsNewObjectFlag && string.Equals(this.get_GetOriginalPropertyValue("AssociateStatusCode").ToString(), C_CancelledAssociateStatusCode, StringComparison.CurrentCultureIgnoreCase) && !string.Equals(this.AssociateStatusCode, C_CancelledAssociateStatusCode, StringComparison.CurrentCultureIgnoreCase))
            {
                this.DRATATIXCycleEndDate = DateTime.MinValue;
            }
        }

        private void ValidateMembershipAssociatesLimit()
        {
            Boolean bIsValid = false;
            Int32 intDifferenceValue = 0;

            // Only a modified associate whose status has just changed to Active is counted. New
            // associates and unchanged statuses are not checked, so bIsValid stays false for them.
            if ((this.ObjectState == TIMSS.Enumerations.BusinessObjectState.Modified && string.Equals(this.AssociateStatusCode, C_ActiveAssociateStatusCode, StringComparison.CurrentCultureIgnoreCase) && !string.Equals(Convert.ToString(this.get_GetOriginalPropertyValue("AssociateStatusCode")), this.AssociateStatusCode, StringComparison.CurrentCultureIgnoreCase)))
            {
                CurrentAssociateMemberCount();

                if (_intCurrentAssociateCount > _intAllowedMembershipCount)
                {
                    bIsValid = true;
                    intDifferenceValue = _intCurrentAssociateCount - _intAllowedMembershipCount;
                }
            }

            // Assert is called on every validation. When bIsValid is true, the exceed issue is
            // raised with the excess count as its text; for example, 4 active against 3 allowed
            // gives "1".
            ValidationIssues.Assert(bIsValid, new IssueBase("ORDER_MBR_ASSOCIATE_BENEFITS_EXCEED_ISSUE", this, string.Empty, intDifferenceValue.ToString()));
        }

        private void CurrentAssociateMemberCount()
        {
            List<DRATATIXGetAssociateMemberCountOutput> currentAssociateMemberCount = DRATATIXGetAssociateMemberCount.GetData(new BusinessContext(BusinessContext.UserId, BusinessContext.OrgId, BusinessContext.OrgUnitId), this.OrderNumber, this.OrderLineNumber, (C_ActiveAssociateStatusCode));


            if (currentAssociateMemberCount != null && currentAssociateMemberCount.Count == 1)
            {
                // One is added so that the associate being reactivated is counted along with the
                // active ones returned, so 3 returned becomes 4. If the call does not return
                // exactly one row, both fields keep their previous values, which start at 0 and so
                // raise nothing on a first pass.
                _intCurrentAssociateCount = currentAssociateMemberCount[0].AssociateMemberCount + 1;
                _intAllowedMembershipCount = currentAssociateMemberCount[0].AllowedMembershipassociatesCount;
            }
        }
    }
}
