using System;
using System.Data;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using System.Runtime.Serialization;
using Milerel.API.Generated.CommunityInfo;
using Milerel.Logging;

namespace Milerel.API.Community.OrderInfo
{
    [Serializable()]
    class OrderPurchasingGroupDetail : Milerel.API.Generated.OrderInfo.OrderPurchasingGroupDetail
    {
        #region Constructors

        /// <summary>
        /// <br>This method is called when an instance of this class is being constructed via deserialization</br>
        /// </summary>
        /// <param name="info"></param>
        /// <param name="context"></param>
        public OrderPurchasingGroupDetail(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        /// <summary>
        ///<br> This method Will be called when a new instance of this class is being constructed,</br>
        /// if the user has not specified a schema name then the default schema name will be used.
        /// </summary>
        public OrderPurchasingGroupDetail()
            : base()
        {
        }
        public OrderPurchasingGroupDetail(BusinessObjectCollection Container)
            : base(Container)
        {
        }
        public OrderPurchasingGroupDetail(BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row)
        {
        }
        public OrderPurchasingGroupDetail(Schema Schema)
            : base(Schema)
        {
        }
        #endregion

        #region Public Overriden memebers

        public override void Validate()
        {
            base.Validate();
            ValidateEffectiveEndDate();
        }

        /// <summary>
        /// An end date of DateTime.MinValue means the detail is open-ended and is never compared
        /// with the begin date.
        /// </summary>
        public virtual void ValidateEffectiveEndDate()
        {
            ValidationIssues.Assert(this.EffectiveEndDate != DateTime.MinValue && this.EffectiveEndDate < this.EffectiveBeginDate, new IssueBase("GENERIC_ERROR_ISSUE", this, null, "Effective End Date cannot be less than Effective Begin Date."));
        }
        #endregion
    }
}
