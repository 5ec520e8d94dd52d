/*
 * Repeats the ChildView02 shape in its own namespace: a parent message and a child part with
 * Message and MessageFromParent. The types are separate, so a ChildView02 instance can't be
 * assigned here.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.TestGenerated.DemoParentViewWithChildView03
{
    [Serializable]
    public class MainViewModel : BaseViewModel
    {
        public ParentInfoVm ParentInfo { get; set; }
        public SomePartialInfoVm SomePartialInfo { get; set; }
    }

    [Serializable]
    public class ParentInfoVm : BaseViewModel
    {
        public string Message { get; set; }
    }

    [Serializable]
    public class SomePartialInfoVm : BaseViewModel
    {
        public string MessageFromParent { get; set; }
        public string Message { get; set; }
    }
}
