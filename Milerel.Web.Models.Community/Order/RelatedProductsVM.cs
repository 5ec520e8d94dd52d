/*
 * Related-product offer for one product. The cart's product ids, quantities, parent ids and
 * related ids are each packed into a single string, alongside a count of added products and the
 * RelatedProductInfoVM entries.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class RelatedProductsVM : BaseViewModel
    {
        public string ProductName { get; set; }
        public string CommaSepProductIdsInCart { get; set; }
        public string CommaSepProductQtysInCart { get; set; }
        public string CommaSepParentProductIdsInCart { get; set; }
        public long AddedProductsInCartCount { get; set; }
        public string CommaSepRelatedProductIdsInCart { get; set; }
        public List<RelatedProductInfoVM> RelatedProducts { get; set; }
    }
}
