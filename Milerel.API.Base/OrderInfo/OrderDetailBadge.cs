using System;
using System.Data;
using System.Runtime.Serialization;

namespace Milerel.API.Base.OrderInfo
{
    /// <summary>
    /// Badge of a meeting or exhibition order line: the base layer's part of the generated badge.
    /// </summary>
    [Serializable]
    public class OrderDetailBadge : Milerel.API.Generated.OrderInfo.OrderDetailBadge
    {
        public OrderDetailBadge() : base() { }
        public OrderDetailBadge(Milerel.API.Core.BusinessObjectCollection Container) : base(Container) { }
        public OrderDetailBadge(Milerel.API.Core.BusinessObjectCollection Container, DataRow Row) : base(Container, Row) { }
        public OrderDetailBadge(Milerel.API.Core.Schema Schema) : base(Schema) { }
        public OrderDetailBadge(SerializationInfo info, StreamingContext context) : base(info, context) { }

        /// <summary>
        /// The attendee of the badge is the line's ship-to customer: his ids, names and job title.
        /// </summary>
        public override void SetDefaultsFromOrderDetail(Milerel.API.Generated.OrderInfo.OrderDetail oDetail)
        {
            Milerel.API.Generated.CustomerInfo.Customer customer = oDetail.ShipCustomer;
            MasterCustomerId = oDetail.ShipMasterCustomerId;
            SubCustomerId = oDetail.ShipSubCustomerId;
            if (customer == null)
            {
                return;
            }
            FirstName = customer.FirstName;
            LastName = customer.LastName;
            Nickname = customer.Nickname;
            FullName = customer.LabelName;
            PrimaryJobTitle = customer.PrimaryJobTitle;
        }
    }
}
