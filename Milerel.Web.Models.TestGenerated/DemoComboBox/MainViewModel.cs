/*
 * Models a combo box demo. ComboBoxInfoVm holds two data-field strings, the selected value and
 * index, and a placeholder, and the products list supplies the items.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.TestGenerated.DemoComboBox
{
    [Serializable]
    public class MainViewModel : BaseViewModel
    {
        public ComboBoxInfoVm ComboBoxInfo { get; set; }
        public IEnumerable<ProductInfo> ProductsDataSource { get; set; }

    }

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
    public class ProductInfo : BaseViewModel
    {
        /// <summary>
        /// Declaring this constructor removes the implicit parameterless one, so every product
        /// needs all three values; for example, new ProductInfo(7, "Widget", 2) gives ProductID 7,
        /// ProductName Widget and CategoryID 2.
        /// </summary>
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
