/*
 * Composes the API demo page from two parts. A parent model holds a master customer ID, and a
 * partial model holds a context customer ID with first and last names. Each part is a separate
 * serializable type, and either slot stays null until set.
 */
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.TestGenerated.DemoApi01
{
    [Serializable]
    public class MainViewModel : BaseViewModel
    {
        public ParentInfoVm ParentInfo { get; set; }
        public SomePartialInfoVm PartialInfo1 { get; set; }
    }

    [Serializable]
    public class ParentInfoVm : BaseViewModel
    {
        public string ParentMasterCustomerId { get; set; }
    }

    [Serializable]
    public class SomePartialInfoVm : BaseViewModel
    {
        public string ContextMasterCustomerId { get; set; }
        public string CusFirstName { get; set; }
        public string CusLastName { get; set; }
    }
}
