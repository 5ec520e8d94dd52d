/*
 * Groups an empty demo view, a three-value binding model and a navigation model into one
 * serializable partial-view model.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.TestGenerated.Demo
{
    [Serializable]
    public class DemoPartialViewViewModel : BaseViewModel
    {
        public EmptyViewModel DemoView { get; set; }
        public DemoViewModel DemoBinding { get; set; }
        public DemoNavigation DemoNavigation { get; set; }
    }
}
