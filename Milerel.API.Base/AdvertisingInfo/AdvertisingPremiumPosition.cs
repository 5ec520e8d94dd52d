/*
 * Extends the generated premium-position business object so that enabling a position for all
 * products turns off and locks the separate print and web product flags. Clearing the all-products
 * flag leaves the print and web values as they were and makes them editable again.
 */
#region using

using System;
using System.Data;
using Milerel.API.Core;
using Milerel.API.Generated.AdvertisingInfo;
using Milerel.API.Generated.ProductInfo;
using TIMSS.Common;
using TIMSS.Enumerations;
using System.Runtime.Serialization;

#endregion

namespace Milerel.API.Base.AdvertisingInfo
{
    [Serializable]
    public class AdvertisingPremiumPosition : Milerel.API.Generated.AdvertisingInfo.AdvertisingPremiumPosition
    {
        #region Constructors
        public AdvertisingPremiumPosition(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        public AdvertisingPremiumPosition() : base() { }

        public AdvertisingPremiumPosition(BusinessObjectCollection Container)
            : base(Container) { }

        public AdvertisingPremiumPosition(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row) { }

        public AdvertisingPremiumPosition(Schema Schema)
            : base(Schema) { }
        #endregion

        #region Overriden Methods

        public override void SetEnableForAllProductsFlag(bool value)
        {
            EnableForAllProductsFlag = value;
            // Turning the flag off does not restore earlier print or web values. For example,
            // setting it true and then false leaves both at false but unlocked.
            if (value)
            {
                EnableForPrintProductFlag = false;
                EnableForWebProductFlag = false;
            }
            SetReadonlyFields();
        }
        #region Virtual Methods
        /// <summary>
        /// Sets readonly fields for PProduct and WebPProduct
        /// </summary>
        public virtual void SetReadonlyFields()
        {
            // Both flags follow EnableForAllProductsFlag, so they are editable only while it is
            // false.
            set_ReadOnly("EnableForPrintProductFlag", this.EnableForAllProductsFlag);
            set_ReadOnly("EnableForWebProductFlag", this.EnableForAllProductsFlag);
        }
        #endregion

        #endregion
    }
}
