/*
 * Models two linked combo boxes, a parent and a child, each described by this namespace's
 * ComboBoxInfoVm, with the categories list as data. CategoryInfo and ProductInfo share a
 * CategoryID value, the only field in these types that ties a product to a category.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.TestGenerated.DemoComboBoxCascade
{
    [Serializable]
    public class MainViewModel : BaseViewModel
    {
        public ComboBoxInfoVm ParentComboBoxInfo { get; set; }
        public ComboBoxInfoVm ChildComboBoxInfo { get; set; }
        public IEnumerable<CategoryInfo> CategoriesDataSource { get; set; }
    }

    /// <summary>
    /// A separate type from DemoComboBox.ComboBoxInfoVm despite having the same members, so an
    /// instance of one can't be assigned to the other.
    /// </summary>
    [Serializable]
    public class ComboBoxInfoVm : BaseViewModel
    {
        public string DataValueField { get; set; }
        public string DataTextField { get; set; }
        public string SelectedValue { get; set; }
        public int SelectedIndex { get; set; }
        public string Placeholder { get; set; }
    }
    [Serializable]
    public class CategoryInfo : BaseViewModel
    {
        /// <summary>
        /// Requires both values, since no parameterless constructor exists; for example, new
        /// CategoryInfo(2, "Tools") sets CategoryID 2 and CategoryName Tools.
        /// </summary>
        public CategoryInfo(int categoryId, string categoryName)
        {
            this.CategoryID = categoryId;
            this.CategoryName = categoryName;
        }
        public string CategoryName { get; set; }
        public int CategoryID { get; set; }
    }

    [Serializable]
    public class ProductInfo : BaseViewModel
    {
        public ProductInfo(int prodId, string prodName, int categoryId)
        {
            this.ProductID = prodId;
            this.ProductName = prodName;
            this.CategoryID = categoryId;
        }

        public string ProductName { get; set; }
        public int ProductID { get; set; }
        public int CategoryID { get; set; }
    }
}
