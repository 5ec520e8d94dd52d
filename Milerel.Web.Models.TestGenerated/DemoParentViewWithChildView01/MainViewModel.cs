/*
 * Nests the DemoView01 page model inside a parent page that also carries its own message.
 */
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.TestGenerated.DemoView01;

namespace Milerel.Web.Models.TestGenerated.DemoParentViewWithChildView01
{
    [Serializable]
    public class MainViewModel : BaseViewModel
    {
        public ParentInfoVm ParentInfo { get; set; }
        /// <summary>
        /// Written out in full because a plain MainViewModel here resolves to this namespace's own
        /// class.
        /// </summary>
        public Models.TestGenerated.DemoView01.MainViewModel DemoView01Info { get; set; }
        
    }

    [Serializable]
    public class ParentInfoVm : BaseViewModel
    {
        public string Message { get; set; }
    }

}
