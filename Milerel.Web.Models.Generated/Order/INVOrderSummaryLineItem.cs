/*
 * Summary-view line for inventory products, adding only a mapped ship date and tracking number to
 * what OrderSummaryBaseLineItem holds.
 */
using System;
using System.ComponentModel.DataAnnotations;
using Milerel.Web.Common.Attributes;

namespace Milerel.Web.Models.Generated.Order
{
    /// <summary>
    /// OrderEntry-specifc Line Item for Inventory-products
    /// </summary>
    [Serializable]
    public class INVOrderSummaryLineItem : OrderSummaryBaseLineItem
    {
        [ApiMap("ShipDate")]
        public DateTime ShipDate { get; set; }

        [ApiMap("TrackingNumber")]
        public string TrackingNumber { get; set; }
    }
}
