/*
 * Carries the label name and class of the customer shown on the home view.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.TestGenerated.Demo
{
    [Serializable]
    public class HomeViewModel : BaseViewModel
    {
        public string CustomerLabelName { get; set; }
        public string CustomerClass { get; set; }
    }
}
