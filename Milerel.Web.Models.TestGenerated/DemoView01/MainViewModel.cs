/*
 * Models one view's page with a single part holding its own Message and a MessageFromParent
 * string; DemoParentViewWithChildView01 nests this page model.
 */
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.TestGenerated.DemoView01
{
    [Serializable]
    public class MainViewModel : BaseViewModel
    {
        public SomeInfoVm SomeInfo{ get; set; }
    }

    [Serializable]
    public class SomeInfoVm : BaseViewModel
    {
        public string MessageFromParent { get; set; }
        public string Message { get; set; }
    }
}
