/*
 * Holds the home view's customer ID, label name and class, all as strings, with no checks on their
 * values.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.TestGenerated.DemoCRM360
{
    [Serializable]
    public class HomeViewModel : BaseViewModel
    {
        public string MasterCustomerId { get; set; }
        public string CustomerLabelName { get; set; }
        public string CustomerClass { get; set; }
        
    }
}
