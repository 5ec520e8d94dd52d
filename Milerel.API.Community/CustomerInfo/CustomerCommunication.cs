/*
 * A customer communication record that lets the SSO sync step run only when its customer is an
 * individual ("I") who may have an SSO login. In every other case the method returns without doing
 * anything and raises no issue. The constructors only pass their arguments to the base class.
 */
using System;
using System.Data;
using System.Runtime.Serialization;
using System.Security.Permissions;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated;
using TIMSS.Enumerations;
using TIMSS.Common;
using TIMSS.Interfaces;
using TIMSS.SqlObjects;
using TIMSS.Server.BusinessMessages;
using Milerel.DataAccess;
using Milerel.API.Generated.AccountingInfo;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;


namespace Milerel.API.Community.CustomerInfo
{
    [Serializable()]
    public class CustomerCommunication : Milerel.API.Base.CustomerInfo.CustomerCommunication
    {
        public CustomerCommunication(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }

        public CustomerCommunication() : base()
        { }
        public CustomerCommunication(BusinessObjectCollection Container) : base(Container)
        { }
        public CustomerCommunication(BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
        { }
        public CustomerCommunication(Schema Schema) : base(Schema)
        { }
        
        /// <summary>
        /// This method is used to perform operation specific to the SSO Sync action
        /// </summary>
        public override void PerformSSOSyncOperation()
        {
            bool shouldProcess = true;
            // The || short-circuits, so a record whose type is not "I", such as a company with
            // "C", skips the sync without IndividualCustomerInfo ever being read. This avoids
            // touching a null reference.
            if (!(this.CustomerInfo.RecordType == "I" && this.CustomerInfo.IndividualCustomerInfo != null)
                || !this.CustomerInfo.IndividualCustomerInfo.CanCreateSSOLogin)
                shouldProcess = false;

            // The base class's sync runs only when all three conditions hold.
            if (shouldProcess)
                base.PerformSSOSyncOperation();
        }
        
    }
}
