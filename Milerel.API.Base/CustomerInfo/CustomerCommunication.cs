using System;
using System.Data;
using System.Linq;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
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

        /// <summary>
        /// A record marked SkipSave (a blank row of a form) is neither checked nor saved. The
        /// search form of the address is derived from it: a phone or fax number's digits, an
        /// e-mail or web address in upper case. One saved with a web user id runs the single sign-on sync.
        /// </summary>
        public override void Validate()
        {
            if (SkipSave)
                return;
            if (!string.IsNullOrEmpty(FormattedPhoneAddress))
            {
                SearchPhoneAddress = Utilities.StringsEqual(CommTypeCode, "EMAIL") || Utilities.StringsEqual(CommTypeCode, "WEB")
                    ? FormattedPhoneAddress.Trim().ToUpper()
                    : new string(FormattedPhoneAddress.Where(char.IsDigit).ToArray());
            }
            base.Validate();
            if (!string.IsNullOrEmpty(WebUserID))
                PerformSSOSyncOperation();
        }

        public override TIMSS.Interfaces.IRequestSet GetCommands()
        {
            return SkipSave ? new Milerel.DataAccess.RequestSet() : base.GetCommands();
        }

        /// <summary>
        /// A new record becomes the customer's single sign-on login from its web user id, password and address
        /// (unless the save already has errors; a refusal is an error of the save). A changed primary e-mail
        /// address is given to the customer's login as well.
        /// </summary>
        public virtual void PerformSSOSyncOperation()
        {
            if (!IsNewObjectFlag && (!PrimaryFlag || !Utilities.StringsEqual(CommTypeCode, "EMAIL") || !get_IsPropertyValueChanged("FormattedPhoneAddress")))
                return;
            TIMSS.SSOLoginManager ssoLoginManager = CustomerCommon.HelperObject.GetSSOLoginManager(CustomerInfo);
            string message = string.Empty;
            if (ssoLoginManager != null && !IsNewObjectFlag)
                ssoLoginManager.UpdateSSOUserEmail(Convert.ToString(get_GetOriginalPropertyValue("FormattedPhoneAddress")), FormattedPhoneAddress);
            else if (ssoLoginManager != null && ValidationIssues.ErrorCount() == 0 && !ssoLoginManager.CreateSSOLoginInfo(MasterCustomerId + "|" + SubCustomerId, WebUserID, WebPassword, FormattedPhoneAddress, ref message, true, false))
                ValidationIssues.Assert(true, new IssueBase("SSO_GENERIC_ERROR_ISSUE", this, String.Empty, new string[] { message }));
        }
    }
}
