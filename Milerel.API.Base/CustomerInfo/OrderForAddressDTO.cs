/*
 * One open order line affected by an address change, filled by ConvertToOrderForAddress. The three
 * Is flags record where the old address appears, and Selected decides whether the line goes into
 * the update XML.
 */
using System;

namespace Milerel.API.Base.CustomerInfo
{
    [Serializable]
    public class OrderForAddressDTO
    {
        public string OrderNumber { get; set; }
        public string ShipToName { get; set; }
        public long CusAddressID { get; set; }
        public int OrderLineNumber { get; set; }
        public string Subsystem { get; set; }
        public bool IsMasterShipTo { get; set; }
        public bool IsMasterBillTo { get; set; }
        public bool IsLineShipTo { get; set; }
        public string ProductName { get; set; }
        public DateTime OrderDate { get; set; }
        public string OrderStatus { get; set; }
        public bool Selected { get; set; }

    }
}
