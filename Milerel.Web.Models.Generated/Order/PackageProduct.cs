/*
 * One package product for display. Prices are strings (ProductListPriceDisplay, DefaultRatePrice),
 * not decimals, and Index is a plain int with no range rule here.
 */
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.Generated.Order
{
    [Serializable]
    public class PackageProduct : BaseViewModel
    {
        public Int64 ProductId { get; set; }

        public string ProductCode { get; set; }

        public string ProductName { get; set; }

        public string ProductDesc { get; set; }

        public string ProductListPriceDisplay { get; set; }

        public string DefaultRatePrice { get; set; }

        public bool MemberOnly { get; set; }

        public int Index { get; set; }
    }
}
