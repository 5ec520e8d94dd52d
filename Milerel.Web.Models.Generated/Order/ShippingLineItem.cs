using System;
using System.ComponentModel.DataAnnotations;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Generated.Order
{
    /// <summary>
    /// Represents the ShippingLineItem.
    /// </summary>
    [Serializable]
    public class ShippingLineItem : BaseViewModel
    {
        public string ProductCode { get; set; }
        public string ProductName { get; set; }
        public decimal UnitPrice { get; set; }
        public string ShipToCustomerName { get; set; }
        /// <summary>
        /// ShipToAddress is display text. The chosen address itself is identified by
        /// SelectedAddressId and AddressTypeCode.
        /// </summary>
        public string ShipToAddress { get; set; }
        public string ShipMethodDescription { get; set; }
        public bool Selected { get; set; }
        public bool Expanded { get; set; }
        public int Index { get; set; }
        public int LineNumber { get; set; }
        public long SelectedAddressId { get; set; }
        public string AddressTypeCode { get; set; }

        //this prop has mapping, passed in on submission to api
        public string ShipToMCID { get; set; }
        //this prop has mapping, passed in on submission to api
        public int ShipToSCID { get; set; }
        //this prop has mapping, passed in on submission to api
        public string ShippingMethod { get; set; }
        /// <summary>
        /// A null value means no change was recorded, which is distinct from an explicit false.
        /// </summary>
        public bool? IsShippingMethodChanged { get; set; }
    }
}
