/*
 * Holds three independent string values for a demo binding; nothing here relates or checks them.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.TestGenerated.Demo
{
    [Serializable]
    public class DemoViewModel : BaseViewModel
    {
        public string Value1 { get; set; }
        public string Value2 { get; set; }
        public string Value3 { get; set; }
    }
}
