/*
 * Models the label demo page with one slot holding the label's text; the slot stays null until
 * something assigns it.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.TestGenerated.DemoLabel01
{
    [Serializable]
    public class MainViewModel : BaseViewModel
    {
        public LabelInfoVm LabelInfo { get; set; }
    }

    [Serializable]
    public class LabelInfoVm : BaseViewModel
    {
        public string Text { get; set; }
    }
}
