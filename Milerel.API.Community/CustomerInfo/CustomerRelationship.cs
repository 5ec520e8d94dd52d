/*
 * Extends customer relationship records with a display name, the related customer's age and an
 * extra save request. GetCommands adds a family segment request to the base command set when the
 * affiliate manager flag changed or the record is new.
 */
using System;
using System.Data;

using MilerelMFramework = TIMSS.Interfaces;
using Milerel.API.Core;
using Milerel.API.Base.CustomerInfo;
using Milerel.API.Generated.CustomerInfo;
using Milerel.DataAccess;

namespace Milerel.API.Community.CustomerInfo
{
    [Serializable]
    public class CustomerRelationship : Milerel.API.Base.CustomerInfo.CustomerRelationship
    {

        public CustomerRelationship(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
        {
        }

        public CustomerRelationship()
        {
        }

        public CustomerRelationship(BusinessObjectCollection Container) : base(Container)
        {
        }

        public CustomerRelationship(BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
        {
        }

        public CustomerRelationship(Schema Schema) : base(Schema)
        {
        }

        public override string ConsitituentName
        {
            get
            {
                // Returns an empty string rather than null when no customer is linked.
                if (this.Customer != null)
                    return this.Customer.LabelName;
                return string.Empty;
            }
        }

        // Gets the set of commands for manage family segment
        public override MilerelMFramework.IRequestSet GetCommands()
        {
            RequestSet l_oReqeustSet = (RequestSet)base.GetCommands();
            SimpleRequest l_oReq = null;
            // if the affiliate manager flag is changed or new record then run
            //manage family segment
            if (this.get_IsPropertyValueChanged("DRATATIXAffiliateManagerFlag") || this.IsNewObjectFlag)
            {
                // The request is placed after the base commands in the same set, so it travels
                // with the relationship's own save commands.
                l_oReq = new SimpleRequest("UserDefinedStoredProceduureYManageFamilySegment", CustomerHelper.CommandForManageFamilySegment(this.MasterCustomerId, this.SubCustomerId.ToString(), this.BusinessContext.OrgId, this.BusinessContext.OrgUnitId));
                l_oReqeustSet.Add(l_oReq);
            }

            return l_oReqeustSet;
        }

        //Get the age of related customer
        public override string DRATATIXAge
        {
            get
            {
                // Delegates to the related customer's individual record, so the value always
                // matches what that record reports.
                return this.RelatedCustomer.IndividualCustomerInfo.DRATATIXAge;
            }
        }

    }
}
