/*
 * Extends the base product meeting so that its MinRequiredRegistrations and
 * MaxRegistrantRegistrations properties become read-only. SetDefaults locks them for inserts, and
 * OnFillComplete locks them for updates, by setting flags on the object's Schema property list.
 */
using System;
using System.Data;
using Milerel.API.Core;
using System.Runtime.Serialization;
using Milerel.Logging;
using Milerel.API.Base.MeetingInfo;

namespace Milerel.API.Community.MeetingInfo
{
    [Serializable()]
    public class ProductMeeting : Milerel.API.Base.MeetingInfo.ProductMeeting
    {
        public ProductMeeting(SerializationInfo info, StreamingContext context)
            : base(info,context)
        { 
        }
        public ProductMeeting()
            : base()
        {
        }
        public ProductMeeting(BusinessObjectCollection Container)
            : base(Container)
        {
        }
        public ProductMeeting(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row)
        {
        }
        public ProductMeeting(Schema Schema)
            : base(Schema)
        {
        }

        public override void SetDefaults()
        {
            base.SetDefaults();

            ((PropertyInfoList)Schema)["MinRequiredRegistrations"].IsReadOnly.OnInsert = true;
            ((PropertyInfoList)Schema)["MaxRegistrantRegistrations"].IsReadOnly.OnInsert = true;
        }
        /// <summary>
        /// This runs after the object has been filled from data. Setting OnUpdate here keeps loaded
        /// meetings from changing these limits, while the OnInsert flag set in SetDefaults covers
        /// new ones.
        /// </summary>
        public override void OnFillComplete()
        {
            base.OnFillComplete();

            ((PropertyInfoList)Schema)["MinRequiredRegistrations"].IsReadOnly.OnUpdate = true;
            ((PropertyInfoList)Schema)["MaxRegistrantRegistrations"].IsReadOnly.OnUpdate = true;
        }
    }
}
