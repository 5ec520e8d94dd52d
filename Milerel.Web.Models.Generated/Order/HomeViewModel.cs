/*
 * Gathers the lists for an order home page, namely recent orders, favourite products, package
 * products and orders in progress, together with a POS message string.
 */
using Milerel.Web.Common.Models;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Generated.Order
{
    [Serializable]
    public partial class HomeViewModel : BaseViewModel
    {
        /// <summary>
        /// All four lists start empty, so a page with nothing to show can still enumerate them
        /// without a null check; only POSMessage starts null.
        /// </summary>
        public HomeViewModel()
        {
            RecentOrders = new List<RecentOrder>();
            FavoriteProducts = new List<FavoriteProduct>();
            PackageProducts = new List<PackageProduct>();
            ProgressOrders = new List<ProgressOrder>();
        }
        public List<RecentOrder> RecentOrders { get; set; }
        public List<FavoriteProduct> FavoriteProducts { get; set; }
        public List<PackageProduct> PackageProducts { get; set; }
        public List<ProgressOrder> ProgressOrders { get; set; }
        public string POSMessage { get; set; }
    }
}
