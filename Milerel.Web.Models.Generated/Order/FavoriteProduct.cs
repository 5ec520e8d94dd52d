/*
 * Describes one product in a favourites list: id, code, name, image links, subsystem, description
 * and price text. SortOrder and Index are two separate integers that both default to 0. Prices are
 * held only as display strings here, so no numeric price is available from this class.
 */
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.Generated.Order
{
    [Serializable]
    public partial class FavoriteProduct : BaseViewModel
    {
        public long ProductId { get; set; }
        public int SortOrder { get; set; }
        public string ProductCode { get; set; }
        public string ProductName { get; set; }
        public string ProductShortImageUrl { get; set; }
        public string SubSystem { get; set; }
        public string SubSystemImageUrl { get; set; } 
        public string ProductDesc { get; set; }
        public string ProductListPriceDisplay { get; set; }
        public string DefaultRatePrice { get; set; }
        public bool MemberOnly { get; set; }
        public int Index { get; set; }
    }
}
