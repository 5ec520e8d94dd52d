/*
 * Models one check box for the demo page: its label text and whether it is checked, which is false
 * by default.
 */
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.TestGenerated.DemoCheckBox
{
    [Serializable]
    public class MainViewModel : BaseViewModel
    {
        public CheckBoxInfoVm CheckBoxInfo { get; set; }
    }
    [Serializable]
    public class CheckBoxInfoVm : BaseViewModel
    {
        public string Text { get; set; }
        public bool Checked { get; set; }
    }
}
