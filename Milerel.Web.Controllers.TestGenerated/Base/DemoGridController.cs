/*
 * Renders the grid demo page. It passes three fixed customer rows to the view, together with the
 * view model path "DemoGrid".
 */
using Milerel.Web.Models.TestGenerated.DemoGrid;
using System.Collections.Generic;

using System.Web.Mvc;

namespace Milerel.Web.Controllers.TestGenerated.Base
{
    [RoutePrefix("DemoGrid")]
    public class DemoGridController : BaseGenController
    {
        [Route("Index")]
        public virtual ActionResult Index()
        {
            // The rows are built inline on each request, so every page load shows the same three
            // customers in this order.
            var next = new MainViewModel() { GridInfo = new List<GridInfoVm>() { 
                                                                                 new GridInfoVm { CustomerId = "007001", Name="James Thompson",CityName="Dallas",State = "TX"} ,
                                                                                 new GridInfoVm { CustomerId = "007002", Name="Annie Thompson",CityName="Dallas",State = "TX"} ,
                                                                                 new GridInfoVm { CustomerId = "007003", Name="Eric Cartmarot",CityName="Chesin",State = "IL"} 
                                                                               }  
            };

            // VmPath is set after construction and names the model's path as "DemoGrid".
            next.VmPath = "DemoGrid";

            return View(next);
        }
    }
}
