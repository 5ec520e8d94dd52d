/*
 * Drives a two-level cascading combo box demo. Index sends the five categories and the settings
 * for both boxes with the page. GetCascadeProducts then returns, as JSON, the products of the
 * category the user picks.
 */
using Milerel.Web.Models.TestGenerated.DemoComboBoxCascade;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web.Mvc;

namespace Milerel.Web.Controllers.TestGenerated.Base
{
    [RoutePrefix("DemoComboBoxCascade")]
    public class DemoComboBoxCascadeController : BaseGenController
    {
        [Route("Index")]
        public virtual ActionResult Index()
        {
            // Category ids 1 to 5 here line up with the CategoryID values of the products below;
            // category 5 has no products.
            var datasource = new List<CategoryInfo>()
            { 
                new CategoryInfo(1,"Category 1"),
                new CategoryInfo(2,"Category 2"),
                new CategoryInfo(3,"Category 3"),
                new CategoryInfo(4,"Category 4"),
                new CategoryInfo(5,"Category 5")                
            };
            var next = new MainViewModel();

            next.ParentComboBoxInfo = new ComboBoxInfoVm
            {
                DataTextField = "CategoryName",
                DataValueField = "CategoryID",
                Placeholder = "Select Category"
            };
            next.CategoriesDataSource = datasource;

            // DataTextField and DataValueField must match the property names ProductName and
            // ProductID in the JSON that GetCascadeProducts returns.
            next.ChildComboBoxInfo = new ComboBoxInfoVm
            {
                DataTextField = "ProductName",
                DataValueField = "ProductID",
                Placeholder = "Select Product"
            };

            next.VmPath = "CascadeComboBox";
            return View(next);
        }

        /// <summary>
        /// AllowGet lets a GET request receive the JSON. Only id and name are sent; e.g. categoryID
        /// 2 gives products 3 and 4, and a missing id gives all eight.
        /// </summary>
        [Route("GetCascadeProducts")]
        public JsonResult GetCascadeProducts(int? categoryID)
        {
            IEnumerable<ProductInfo> products = GetDummyProducts(categoryID);
            return Json(products.Select(p => new { ProductID = p.ProductID, ProductName = p.ProductName }), JsonRequestBehavior.AllowGet);
        }

        /// <summary>
        /// Being private, this method is a helper and is not called as an action. It builds the
        /// same eight fixed products on every call.
        /// </summary>
        [Route("GetDummyProducts")]
        private IEnumerable<ProductInfo> GetDummyProducts(int? categoryid)
        {
            var res = new List<ProductInfo>()
            { 
                new ProductInfo(1,"Product 1 (1) ",1),
                new ProductInfo(2,"Product 2 (1)",1),                
                new ProductInfo(3,"Product 3 (2)",2),
                new ProductInfo(4,"Product 4 (2)",2),
                new ProductInfo(5,"Product 5 (3)",3),
                new ProductInfo(6,"Product 6 (3)",3),
                new ProductInfo(7,"Abc Product 7 (4)",4),
                new ProductInfo(8,"Abc Product 8 (4)",4)                
            };
            // With a value, only that category's products remain: 4 keeps products 7 and 8, while
            // 5 or 9 leaves an empty list.
            if (categoryid.HasValue && categoryid.HasValue)
            {
                res = res.Where(p => p.CategoryID == categoryid.Value).ToList();
            }
            return res;
        }
    }
}
