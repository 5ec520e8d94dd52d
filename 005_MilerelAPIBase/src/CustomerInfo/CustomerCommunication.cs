using System;
using System.Data;
using Milerel.API.Core;
using TIMSS.Common;

namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>A customer's phone number, fax or e-mail address.</summary>
    [Serializable]
    public class CustomerCommunication : Milerel.API.Generated.CustomerInfo.CustomerCommunication
    {
        public CustomerCommunication(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
        { }
        public CustomerCommunication() : base()
        { }
        public CustomerCommunication(BusinessObjectCollection Container) : base(Container)
        { }
        public CustomerCommunication(BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
        { }
        public CustomerCommunication(Schema Schema) : base(Schema)
        { }

        /// <summary>A changed primary e-mail address is given to the customer's single sign-on login as well.</summary>
        public virtual void PerformSSOSyncOperation()
        {
            if (IsNewObjectFlag || !PrimaryFlag || !Utilities.StringsEqual(CommTypeCode, "EMAIL") || !get_IsPropertyValueChanged("FormattedPhoneAddress"))
                return;
            TIMSS.SSOLoginManager ssoLoginManager = CustomerCommon.HelperObject.GetSSOLoginManager(CustomerInfo);
            if (ssoLoginManager != null)
                ssoLoginManager.UpdateSSOUserEmail(Convert.ToString(get_GetOriginalPropertyValue("FormattedPhoneAddress")), FormattedPhoneAddress);
        }
    }
}
