/*
 * Renders the single combo box demo page. All eight fixed products are bound to the box, and the
 * product with id 6 is preselected.
 */
using Milerel.Web.Models.TestGenerated.DemoComboBox;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web.Mvc;

namespace Milerel.Web.Controllers.TestGenerated.Base
{
    [RoutePrefix("DemoComboBox")]
    public class DemoComboBoxController : BaseGenController
    {
        [Route("Index")]
        public virtual ActionResult Index()
        {
            var next = new MainViewModel();
            // SelectedValue is the string "6" because it is matched against ProductID, the
            // DataValueField, which preselects "Product 6 (3)".
            next.ComboBoxInfo = new ComboBoxInfoVm
            {
                SelectedValue = "6",
                DataTextField = "ProductName",
                DataValueField = "ProductID",
                Placeholder = "Select Product"
            };
            // Passing null skips the category filter, so the data source holds all eight products.
            next.ProductsDataSource = GetDummyProducts(null);
            next.VmPath = "DemoComboBox";
            return View(next);
        }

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
            // Only a value filters: e.g. categoryid 1 keeps products 1 and 2.
            if (categoryid.HasValue && categoryid.HasValue)
            {
                res = res.Where(p => p.CategoryID == categoryid.Value).ToList();
            }
            return res;
        }
    }
}
