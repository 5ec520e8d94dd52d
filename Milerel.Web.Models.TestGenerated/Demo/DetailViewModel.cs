/*
 * Carries a constituent's name, identifier, primary job title and an alert message, plus the
 * nested partial-view model shown with the detail.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.TestGenerated.Demo
{
    [Serializable]
    public class DetailViewModel : BaseViewModel
    {
        public string ConstituentName { get; set; }
        public string ConstituentId { get; set; }
        public string PrimaryJobTitle { get; set; }
        public string AlertMessage { get; set; }
        public DemoPartialViewViewModel DemoPartialView { get; set; }
    }
}
