/*
 * Models the hyperlink demo page: one slot holds a link's display text and its Href target, both
 * plain strings with no format check.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.TestGenerated.DemoParentViewWithChildView02;
using System;

namespace Milerel.Web.Models.TestGenerated.DemoHyperlink
{
    [Serializable]
    public class MainViewModel : BaseViewModel
    {
        public HyperlinkInfoVm HyperlinkInfo { get; set; }
    }

    [Serializable]
    public class HyperlinkInfoVm : BaseViewModel
    {
        public string Text { get; set; }
        public string Href { get; set; }
    }
}
