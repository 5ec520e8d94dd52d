/*
 * Top-level facility-access page model that bundles the search box, home view and detail view with
 * the persona container. No member is created here, so each one starts null.
 */
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Shared.Persona;
using Milerel.Web.Models.Shared.Search;
using System;

namespace Milerel.Web.Models.Community.FacilityAccess
{
    [Serializable]
    public class MainViewModel : BaseViewModel
    {
        public BaseSearchVM SearchBoxView { get; set; }
        public HomeViewModel HomeView { get; set; }
        public DetailViewModel DetailView { get; set; }
        public string CurrentSelectedModule { get; set; }
        public PersonaModelContainer PersonaModelContainer { get; set; }

    }
}
