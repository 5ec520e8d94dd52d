/*
 * Extends the base EFT info record so that its defaults put the bank account status to the GOOD
 * code, while every constructor just hands its arguments to the base class.
 */
using System;
using System.Data;

using Milerel.API.Core;

namespace Milerel.API.Community.CustomerInfo
{
    [Serializable]
    public class CustomerEftInfo : Milerel.API.Base.CustomerInfo.CustomerEftInfo
    {
        /// <summary>
        /// Status code that SetDefaults writes; protected so subclasses can use the same value.
        /// </summary>
        protected const string C_EFT_ACCOUNT_STATUS_GOOD = "GOOD";

        public CustomerEftInfo(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
        {
        }

        public CustomerEftInfo()
        {
        }

        public CustomerEftInfo(BusinessObjectCollection Container) : base(Container)
        {
        }

        public CustomerEftInfo(BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
        {
        }

        public CustomerEftInfo(Schema Schema) : base(Schema)
        {
        }

        /// <summary>
        /// New bank-account records always start with status GOOD.
        /// </summary>
        public override void SetDefaults()
        {
            // The base defaults run first, so the status below replaces any status they set.
            base.SetDefaults();
            this.BankAccountStatusCode = C_EFT_ACCOUNT_STATUS_GOOD;
        }


    }
}
