/*
 * Top-level serializable view model grouping a navigation model from Contexts with the HomeModel
 * shown as the home view.
 */
using System;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.Search;

namespace Milerel.Web.Models.Generated.DemoNavigation
{
    [Serializable]
    public class MainViewModel : BaseViewModel
    {
        public Contexts.NavigationVM NavigationVM { get; set; }

        public HomeModel HomeView { get; set; }
    }
}
