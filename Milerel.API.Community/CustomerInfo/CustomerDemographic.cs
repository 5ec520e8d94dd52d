using System;
using System.Runtime.Serialization;
using TIMSS.SqlObjects;

namespace Milerel.API.Community.CustomerInfo
{
    [Serializable]
    public class CustomerDemographic : Milerel.API.Base.CustomerInfo.CustomerDemographic
    {
        #region Constructors
        public CustomerDemographic(SerializationInfo info, StreamingContext context) : base(info, context) { }

        public CustomerDemographic()
            : base()
        {}

        public CustomerDemographic(Milerel.API.Core.BusinessObjectCollection Container )
            :base(Container)
        {}

        public CustomerDemographic(Milerel.API.Core.BusinessObjectCollection Container , System.Data.DataRow Row)
            : base (Container,Row)
        {}

        public CustomerDemographic(Milerel.API.Core.Schema Schema)
            :base(Schema)
        {}
        #endregion

        #region Before Save

        /************  EXTENDED Customer.Validate ******************/
        // Milerel.Community defines a Validate(...) method in a partial class. 
        // We may extend the functionality of Validate since this method is never exposed to iWay client.
        /// <summary>
        /// This method allows extending validate function defined in Milerel.API.Community.Customerinfo.CustomerDemographic Partial class.
        /// It calls base.Validate to perform default validations defined in Milerel.API.Community.Customerinfo.CustomerDemographic Partial class.
        /// It contains extended logic specific to extended usage of Milerel.
        /// </summary>
        public override void Validate()
        {           
            /********* Call Codegenerated Validate method to perform all the default validations ********/
            base.Validate();
            // Validation to implement non-duplication of staff pins for each invidual
            this.ValidationIssues.Assert(this.StaffPinExists() == true, new Core.Validation.IssueBase("STAFF_PIN_VALIDATION_ISSUE", this, string.Empty, null));
        }

        private bool StaffPinExists()
        {
            bool DoesExists = false;
            TIMSS.SqlObjects.ExistsRequest oExistRequest = new TIMSS.SqlObjects.ExistsRequest("CUS_DEMOGRAPHIC");

            TIMSS.SqlObjects.IQueryResult oResult = null;
            oExistRequest.Tables.Add("CUS_DEMOGRAPHIC");
            
            // The row matches on the same customer, code, subcode and USER_D1 value (the staff
            // PIN) while excluding this row's own id, so saving an unchanged row does not count as
            // a duplicate.
            oExistRequest.QueryParameters.Add("CUS_DEMOGRAPHIC", "MASTER_CUSTOMER_ID", "MASTER_CUSTOMER_ID", this.MasterCustomerId);
            oExistRequest.QueryParameters.Add("CUS_DEMOGRAPHIC", "SUB_CUSTOMER_ID", "SUB_CUSTOMER_ID", this.SubCustomerId);
            oExistRequest.QueryParameters.Add("CUS_DEMOGRAPHIC", "DEMOGRAPHIC_CODE", "DEMOGRAPHIC_CODE", this.DemographicCode);
            oExistRequest.QueryParameters.Add("CUS_DEMOGRAPHIC", "DEMOGRAPHIC_SUBCODE", "DEMOGRAPHIC_SUBCODE", this.DemographicSubcode);
            oExistRequest.QueryParameters.Add("CUS_DEMOGRAPHIC", "USER_D1", "USER_D1", this.UserD1);
            oExistRequest.QueryParameters.Add("CUS_DEMOGRAPHIC", "CUS_DEMOGRAPHIC_ID", "CUS_DEMOGRAPHIC_ID", this.CustomerDemographicId, System.Data.ParameterDirection.Input, TIMSS.SqlObjects.QueryOperatorType.NotEqual);           
            // Any failed query or empty result counts as "no duplicate", so the validation passes
            // whenever the lookup fails.
            oResult = Global.App.Execute(this.BusinessContext, oExistRequest);
            // check if returned result is not null and table has atlease one record
            if (oResult.Success && oResult.DataSet != null && oResult.DataSet.Tables.Count > 0 && oResult.DataSet.Tables[0].Rows.Count > 0 )
                DoesExists = true;           
            return DoesExists;         
        }
     
        #endregion BeforeSave

    }
}
