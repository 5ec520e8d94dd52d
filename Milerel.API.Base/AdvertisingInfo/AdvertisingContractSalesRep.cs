/*
 * Customizes the generated advertising-contract sales-rep business object. Defaults lock its key
 * fields and copy the parent contract's expiration date into EndDate. Choosing a sales-rep
 * customer also fills OrderSalesRepCustomerId from the first related order sales-rep record.
 * OrderSalesRepCustomerId stays read-only and is unlocked only for that one assignment.
 */
#region using

using System;
using System.Data;
using TIMSS.Common;
using Milerel.API.Core;
using Milerel.API.Generated.AdvertisingInfo;
using TIMSS.DataAccess;
using Milerel.API.Core.Validation;
using TIMSS.SqlObjects;
using System.Runtime.Serialization;
using TIMSS.Enumerations;

#endregion

namespace Milerel.API.Base.AdvertisingInfo
{
    [Serializable]
    public class AdvertisingContractSalesRep : Milerel.API.Generated.AdvertisingInfo.AdvertisingContractSalesRep
    {

        #region Constructors
        public AdvertisingContractSalesRep(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        public AdvertisingContractSalesRep() : base() { }

        public AdvertisingContractSalesRep(BusinessObjectCollection Container)
            : base(Container) { }

        public AdvertisingContractSalesRep(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row) { }

        public AdvertisingContractSalesRep(Schema Schema)
            : base(Schema) { }
        #endregion
        #region Overriden Methods

        public override void SetDefaults()
        {
            base.SetDefaults();
            // Key fields are locked on every new record. EndDate keeps its default when no parent
            // contract can be reached.
            SetReadOnlyFields(true);
            if (AdvertisingContract != null)
            {
                EndDate = AdvertisingContract.ExpirationDate;
            }
        }

        /// <summary>
        /// Set the SalesRepCustomer and O-SRP based on SalesRep Customer selection from lookup/picklist
        /// </summary>
        /// <param name="strSalesRepMastCustId">master customer id to set</param>
        /// <param name="intSalesRepSubCustId">sub customer id to set</param>
        public override void SetSalesRepCustomer(string strSalesRepMastCustId, int intSalesRepSubCustId)
        {
            SalesRepMasterCustomerId = strSalesRepMastCustId;
            SalesRepSubCustomerId = intSalesRepSubCustId;
            // Expand() runs before Count so the count covers the loaded related records. Only the
            // first entry's id is used, even when several exist.
            if (OrderSalesRepCustomers != null && OrderSalesRepCustomers.Expand().Count > 0)
            {
                // The field is unlocked only for this assignment and relocked at once, in line
                // with SetReadOnlyFields, which never leaves it editable.
                set_ReadOnly("OrderSalesRepCustomerId", false);
                OrderSalesRepCustomerId = OrderSalesRepCustomers[0].OrderSalesRepCustomerId;
                set_ReadOnly("OrderSalesRepCustomerId", true);
            }
        }

        #endregion

        #region Virtual Methods
        /// <summary>
        /// Sets the readonly fields of Advertising Contract Sales Rep Customer, SalesRepCustomer, OrderSalesRepCustomer
        /// </summary>
        /// <param name="boolReadOnly"></param>
        public virtual void SetReadOnlyFields(bool boolReadOnly)
        {
            set_ReadOnly("AdvertisingContractSalesRepCustomerId", boolReadOnly);
            set_ReadOnly("ContractId", boolReadOnly);
            // Unlike the two fields above, this one ignores boolReadOnly and is always locked.
            set_ReadOnly("OrderSalesRepCustomerId", true);
        }
       #endregion
    }
}
