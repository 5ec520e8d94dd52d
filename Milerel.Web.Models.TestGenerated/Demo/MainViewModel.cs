/*
 * Composes the whole demo page from four child models: search box, search results, home and
 * detail. It also holds a persona container from the shared persona models, and each slot stays
 * null until something assigns it.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Shared.Persona;
using System;

namespace Milerel.Web.Models.TestGenerated.Demo
{
    [Serializable]
    public class MainViewModel : BaseViewModel
    {
        public SearchBoxViewModel SearchBoxView { get; set; }
        public SearchResultsViewModel SearchResultsView { get; set; }
        public HomeViewModel HomeView { get; set; }
        public DetailViewModel DetailView { get; set; }
        public PersonaModelContainer PersonaModelContainer { get; set; }
    }
}
