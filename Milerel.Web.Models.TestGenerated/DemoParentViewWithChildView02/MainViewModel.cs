/*
 * Models a parent page with its message and a child part holding its own Message and a
 * MessageFromParent string. These ParentInfoVm and SomePartialInfoVm types are distinct from the
 * same-named ones in other namespaces.
 */
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.TestGenerated.DemoParentViewWithChildView02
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
