/*
 * Represents one line on the pricing edit view: product identity, unit price, and the discount,
 * market and coupon codes, each code paired with a nullable changed flag. It also carries
 * selection, expansion, line position and manual override state.
 */
using System;
using System.ComponentModel.DataAnnotations;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Generated.Order
{
    /// <summary>
    /// Represents the PricingLineItem.
    /// </summary>
    [Serializable]
    public class PricingLineItem : BaseViewModel
    {
        public string ProductCode { get; set; }
        public string ProductName { get; set; }
        public string TruncatedProductName { get; set; }
        public decimal UnitPrice { get; set; }
        public string DiscountId { get; set; }
        /// <summary>
        /// The Is...Changed flags are bool?, so an unset flag stays null and is distinct from an
        /// explicit false.
        /// </summary>
        public bool? IsDiscountChanged { get; set; }
        public string MarketCode { get; set; }
        public bool? IsMarketCodeChanged { get; set; }
        public string CouponCode { get; set; }
        public bool? IsCouponChanged { get; set; }
        public bool Selected { get; set; }
        public bool Expanded { get; set; }
        public int Index { get; set; }
        public int LineNumber { get; set; }
        public string ProductLongName { get; set; }

        /// <summary>
        /// The override values are nullable too, so an unset override amount stays null rather than
        /// zero.
        /// </summary>
        public string ManualOverrideString { get; set; }
        public bool? OverrideDiscountFlag { get; set; }
        public decimal? OverrideDiscountAmount { get; set; }
        public string DRATATIXDiscountReasonCode { get; set; }
        public string DRATATIXDiscountReasonDesc { get; set; }
    }
}
