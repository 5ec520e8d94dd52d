/*
 * A product with child-care capacity, given by its short name, parent product, product code and
 * numeric id.
 */
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class ProductWithChildCareCapacity : BaseViewModel
    {
        public string ShortName { get; set; }
        public string ParentProduct { get; set; }
        public string ProductCode { get; set; }
        public long ProductId { get; set; }
    }
}
