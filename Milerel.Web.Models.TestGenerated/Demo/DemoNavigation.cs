/*
 * Holds a navigation screen's grid rows, a data string and an empty demo view. NavView is the same
 * type, so screens can nest, and a chain ends at the first null NavView.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.TestGenerated.Demo
{
    [Serializable]
    public class DemoNavigation : BaseViewModel
    {
        public List<GridModel> GridView { get; set; }
        public string Data { get; set; }
        public EmptyViewModel DemoView { get; set; }
        public DemoNavigation NavView { get; set; }
    }
}
