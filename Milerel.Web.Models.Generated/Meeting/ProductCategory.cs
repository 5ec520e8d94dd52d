/*
 * Two meeting category models on ModuleContext: a wrapper holding a list of categories, and one
 * category entry with its sub-category, descriptions, lookup code lists and edit flags.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.Meeting.Contexts;

namespace Milerel.Web.Models.Generated.Meeting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class ProductCategoryListModel : ModuleContext
    {
        /// <summary>
        /// No constructor creates Categories, so it is null until assigned.
        /// </summary>
        public List<ProductCategoryModel> Categories { get; set; }
    }

    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class ProductCategoryModel : ModuleContext
    {
        /// <summary>
        /// Hides the inherited ModuleContext.ProductId with a separately stored value; base-typed
        /// code reads the other one.
        /// </summary>
        [ApiMap("ProductId", "ProductCategory")]
        public long ProductId { get; set; }
        [ApiMap("Category", "ProductCategory")]
        public string Category { get; set; }
        /// <summary>
        /// CategoryDesc and SubCategoryDesc carry no ApiMap tag, unlike Category and SubCategory.
        /// </summary>
        public string CategoryDesc { get; set; }
        [ApiMap("ProductSubCategory", "ProductSubCategory")]
        public string SubCategory { get; set; }
        public string SubCategoryDesc { get; set; }
        public List<LookUpTypeViewModel> ProductCategoryCode { get; set; }
        public List<LookUpTypeViewModel> ProductSubCategoryCode { get; set; }
        /// <summary>
        /// Nullable long, and unlike the properties above its tag has only a name and no second
        /// argument.
        /// </summary>
        [ApiMap("ProductCategoryId")]
        public long? ProductCategoryId { get; set; }
        public string Url { get; set; }
        public bool? IsSubCategory { get; set; }
        public bool? IsEdit { get; set; }
    }
}
