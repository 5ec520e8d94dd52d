/*
 * Composes the CRM demo page from its search box, search results, home and detail models; these
 * are this namespace's types, not the Demo ones.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.TestGenerated.DemoCRM360
{
    [Serializable]
    public class MainViewModel : BaseViewModel
    {
        public SearchBoxViewModel SearchBoxView { get; set; }
        public SearchResultsViewModel SearchResultsView { get; set; }
        public HomeViewModel HomeView { get; set; }
        public DetailViewModel DetailView { get; set; }
    }
}
