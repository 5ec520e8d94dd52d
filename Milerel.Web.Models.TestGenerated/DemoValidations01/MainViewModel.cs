/*
 * Wraps the home view as the validation demo's page model; the slot stays null until something
 * assigns it.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.TestGenerated.DemoValidations01
{
    [Serializable]
    public class MainViewModel : BaseViewModel
    {
        public HomeViewModel HomeView { get; set; }
    }

}
