/*
 * One related product to offer: code, description, branch, extra text and the related product's
 * numeric id. RelatedProductsVM holds a list of these.
 */
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class RelatedProductInfoVM : BaseViewModel
    {
        public string ProductCode { get; set; }
        public string ProductDescription { get; set; }
        public string Branch { get; set; }
        public string ProductText { get; set; }
        public long RelatedProductId { get; set; }
    }
}
