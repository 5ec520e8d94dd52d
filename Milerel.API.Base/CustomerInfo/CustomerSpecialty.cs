using Milerel.API.Generated;
using System;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using TIMSS.Common;
using Milerel.DataAccess;

namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>
    /// CustomerSpecialty is a subclass of the CustomerSpecialty generated class.
    /// 
    /// CUSTOMER_SPECIALTY BusinessObject details:
    /// ___________________
    /// </summary>
    [Serializable]
    public class CustomerSpecialty : Milerel.API.Generated.CustomerInfo.CustomerSpecialty
    {

        #region constructors

        /// <summary>
        /// Deserialize (Deep clone) this BusinessObject.
        /// If the base class overrides this constructor, then this must as well.
        /// </summary>
        /// <param name="info"></param>
        /// <param name="context"></param>
        public CustomerSpecialty(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        { }
        public CustomerSpecialty()
            : base()
        { }

        public CustomerSpecialty(Milerel.API.Core.BusinessObjectCollection Container) : base(Container) { }
        public CustomerSpecialty(Milerel.API.Core.BusinessObjectCollection Container, System.Data.DataRow Row)
            : base(Container, Row)
        { }
        public CustomerSpecialty(Milerel.API.Core.Schema Schema)
            : base(Schema)
        { }

        #endregion

        #region functions
        public override void Validate()
        {
            base.Validate();
            Boolean specialtyFound = false;
            
            // The duplicate lookup runs only for new rows or when the code differs from its
            // original value ignoring case; an unchanged row is not compared against itself.
            if (this.IsNewObjectFlag || !Utilities.StringsEqual(((object)base.get_GetOriginalPropertyValue("CustomerSpecialtyCode")).ToString(), this.CustomerSpecialtyCode, true))
            {
                // This row is passed to the helper as the last argument.
                specialtyFound = this.IsCustomerSpecialInterestExists(this.MasterCustomerId, (this.SubCustomerId), (this.CustomerSpecialtyCode.ToString()));
            }

            // A duplicate special interest raises the issue, and the customer checks are then
            // skipped since the row is already rejected.
            ValidationIssues.Assert(specialtyFound, new IssueBase("CUSTOMER_SPECIAL_INTEREST_ALREADY_EXISTS", this, null, null));
            if (!specialtyFound)
                CustomerValidatorAssert(this, "MasterCustomerId", "SubCustomerId");
        }


        /// <summary>
        /// The field names default to this object's own ID properties; "customer" is passed to the
        /// shared helper with them.
        /// </summary>
        private static void CustomerValidatorAssert(BusinessObject BusinessObject, string MasterCustomerIDFieldName = "MasterCustomerId", string SubCustomerIDFieldName = "SubCustomerId")
        {
            CustomerCommon.HelperObject.CustomerValidatorAssert(BusinessObject, MasterCustomerIDFieldName, SubCustomerIDFieldName, "customer");

        }
      
        /// <summary>
        /// This function is executed to check if the same CustomerSpecialtyCode txt does not already exists for the same primary customer
        /// </summary>
        /// <param name="pstrMasterCustomerID"></param>
        /// <param name="pintSubCustomerID"></param>
        /// <param name="CustomerSpecialtyCode"></param>
        /// <returns></returns>
        private bool IsCustomerSpecialInterestExists(string pstrMasterCustomerID, int pintSubCustomerID, string CustomerSpecialtyCode)
        {
            return CustomerCommon.HelperObject.IsCustomerSpecialInterestExists(this.BusinessContext, pstrMasterCustomerID, pintSubCustomerID, CustomerSpecialtyCode, this);
        }

        #endregion

    }
}
