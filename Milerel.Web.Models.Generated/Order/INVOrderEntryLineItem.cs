/*
 * Holds an inventory-product order-entry line, adding warehouse choice, ship date, shipping and
 * free-shipping amounts, bin location and tracking number to everything LineItem holds. Properties
 * without ApiMap, such as the Str twins, WarehouseList and GenericLookUpViewModel, get values only
 * by assignment.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;

namespace Milerel.Web.Models.Generated.Order
{
    /// <summary>
    /// OrderEntry-specific Line Item for Inventory-products
    /// </summary>
    [Serializable]
    public class INVOrderEntryLineItem : LineItem
    {
        /// <summary>
        /// Chaining to base() first creates the LineItem lists, and WarehouseList is then added
        /// empty, so a new instance never has it null.
        /// </summary>
        public INVOrderEntryLineItem() : base() { WarehouseList = new List<LookUpTypeViewModel>(); }

        public List<LookUpTypeViewModel> WarehouseList { get; set; }

        [ApiMap("WarehouseId")]
        public string WarehouseId { get; set; }

        [ApiMap("ShipDate")]
        public DateTime ShipDate { get; set; }

        [ApiMap("ActualCalculatedShipAmount")]
        public decimal ShipAmount { get; set; }
        public string ShipAmountStr { get; set; }

        [ApiMap("ActualFreeShipAmount")]
        public decimal FreeShipAmount { get; set; }
        public string FreeShipAmountStr { get; set; }

        [ApiMap("BinLocation")]
        public string BinLocation { get; set; }

        [ApiMap("TrackingNumber")]
        public string TrackingNum { get; set; }

        public GenericLookUpViewModel GenericLookUpViewModel { get; set; }
    }
}
