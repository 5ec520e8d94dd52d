/*
 * Models the tab strip demo page with one slot holding three strings: a message, a larger text and
 * an icon value, none of them checked.
 */
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.TestGenerated.DemoTabStrip
{
    [Serializable]
    public class MainViewModel : BaseViewModel
    {
        public TabStripInfoVm TabStripInfo { get; set; }
    }

    [Serializable]
    public class TabStripInfoVm : BaseViewModel
    {
            public string Message { get; set; }
            public string LargeText { get; set; }
            public string Icon { get; set; }
    }
}
