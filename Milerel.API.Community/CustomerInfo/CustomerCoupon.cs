/*
 * A customer coupon whose available and used quantities come from whether it has been applied to
 * an order. Its validation adds an expiration check after the base class's checks.
 */
using System;
using System.Data;
using Milerel.API.Core;
using TIMSS.Enumerations;
using Milerel.API.Core.Validation;
using TIMSS.Server.BusinessMessages;
using Milerel.ThirdPartyInterfaces;
using Milerel.DataAccess;
using Milerel.API.Base.CustomerInfo;
using Milerel.API.Base.OrderInfo;
using Milerel.API.Generated.OrderInfo;
using Milerel.API.Community.OrderInfo;
using Milerel.API.Base.ProductInfo;
using Milerel.API.Generated.CustomerInfo;
using Milerel.Logging;

namespace Milerel.API.Community.CustomerInfo
{
    [Serializable()]
    class CustomerCoupon : Milerel.API.Generated.CustomerInfo.CustomerCoupon
    {
        public CustomerCoupon(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
        {}

        public CustomerCoupon() : base()
        {}

        public CustomerCoupon(BusinessObjectCollection Container) : base(Container)
        {}
        public CustomerCoupon(BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
        {}
        public CustomerCoupon(Schema Schema): base(Schema)
        {}
             
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");

        /// <summary>
        /// A coupon counts as one unit: it is available (1) while TargetOrderNumber is null or
        /// empty, and 0 once it carries an order number. UsedQuantity returns the opposite value,
        /// so the two always add up to 1. For example, TargetOrderNumber "" gives available 1 and
        /// used 0, while "1000" gives available 0 and used 1.
        /// </summary>
        public override long AvailableQuantity
        {
            get
            {
                long returnValue = 0;

                if (string.IsNullOrEmpty(this.TargetOrderNumber))
                    returnValue = 1;

                return returnValue;
            }
        }

        public override long UsedQuantity
        {
            get
            {
                long returnValue = 0;

                if (!string.IsNullOrEmpty(this.TargetOrderNumber))
                    returnValue = 1;

                return returnValue;
            }
        }

        public override void Validate()
        {
            _logger.Debug("Start method: Validate");           

            base.Validate();
            // The expiration check runs after the base class's checks, so its issue is added to
            // theirs.
            ValidateCouponExpiration();

            _logger.Debug("End method: Validate");
            
        }

        /// <summary>
        /// This method checks the coupon expiration date with current date and
        /// validates the coupon
        /// </summary>
        private void ValidateCouponExpiration()
        {            
            // Both sides drop the time of day, so a coupon expiring on today's date does not
            // compare as earlier than today. Only an earlier date does. The current date comes
            // from the local machine clock.
            ValidationIssues.Assert(ExpirationDate.Date < DateTime.Now.Date, 
                new Milerel.API.Core.Validation.IssueBase("COUPON_PAST_EXPIRATION_ISSUE", this, null, null));          
        }
    }
}
