/*
 * Top-level meeting page model grouping a search box model with the home, detail and eBusiness
 * control child views. No constructor sets them, so each stays null until a caller assigns it.
 */
using Milerel.Web.Models.Shared.Search;
using System;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Generated.Meeting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class MainViewModel : BaseViewModel
    {
        public BaseSearchVM SearchBoxView { get; set; }

        public HomeViewModel HomeView { get; set; }

        public DetailViewModel DetailView { get; set; }

        public EBusinessControlModel EBusinessControlView { get; set; }
    }
}
