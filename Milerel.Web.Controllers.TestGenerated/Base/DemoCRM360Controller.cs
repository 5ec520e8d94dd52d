/*
 * Serves the DemoCRM360 customer pages: a full Index page, a Detail page addressed by customer
 * ids, and POST endpoints that each return one partial section. Every section model comes from the
 * IDemoCRM360Repository, which the action gets by casting the base controller's Repository. Each
 * call passes a dotted view id such as "DetailView.ConstituentSummaryView", the value false, and a
 * ModuleContext holding the master customer id and the sub-customer id. The partial endpoints take
 * their view id from the URL with '-' in place of '.' and turn it back before calling the
 * repository.
 */
using Milerel.Web.Models.TestGenerated.DemoCRM360;
using Milerel.Web.Models.TestGenerated.DemoCRM360.Contexts;
using Milerel.Web.Repositories.TestGenerated.Interfaces;
using System.Web.Mvc;
using System.Threading;

namespace Milerel.Web.Controllers.TestGenerated.Base
{
    /// <summary>
    /// With the prefix, this route maps "DemoCRM360/{action}" to the named action and makes a bare
    /// "DemoCRM360" default to index.
    /// </summary>
    [RoutePrefix("DemoCRM360")]
    [Route("{action=index}")]
    public class DemoCRM360Controller : BaseGenController
    {
        /// <summary>
        /// Builds the full page model with the home section and the search box; the bound
        /// contextData is overwritten before it is used.
        /// </summary>
        [Route("Index")]
        public virtual ActionResult Index(ModuleContext contextData)
        {
            var repository = Repository as IDemoCRM360Repository;
            var next = new MainViewModel();

            // for testing
            contextData.MasterCustomerId = "000000000132";
            contextData.SubCustomerId = 0;

            // Uses the root view id "HomeView"; the search box below likewise gets "SearchBoxView"
            // and takes no customer context.
            next.HomeView = repository.GetHomeViewModel("HomeView", false, contextData);

            next.SearchBoxView = repository.GetSearchBoxViewModel("SearchBoxView", false);
            return View(next);
        }

        /// <summary>
        /// The ":int" constraint makes the route match only when the second segment is an integer,
        /// e.g. "Detail/000000000132/0"; anything else does not reach this action.
        /// </summary>
        [Route("Detail/{MasterCustomerId}/{SubCustomerId:int}")]
        public virtual ActionResult DetailWithContext(string MasterCustomerId, int SubCustomerId)
        {
            var repository = Repository as IDemoCRM360Repository;
            var contextData = new ModuleContext();
            contextData.MasterCustomerId = MasterCustomerId;
            contextData.SubCustomerId = SubCustomerId;
            var next = new MainViewModel();
            string viewId = "DetailView";
            next.DetailView = repository.GetDetailViewModel(viewId, false, contextData);

            // The child id is the parent id with a dot-separated suffix, here
            // "DetailView.ConstituentSummaryView", so the summary is nested under the detail view.
            next.DetailView.ConstituentSummaryView = repository.GetConstituentSummaryViewModel(viewId + ".ConstituentSummaryView", false, contextData);

            next.SearchBoxView = repository.GetSearchBoxViewModel("SearchBoxView", false);
            
            // Renders the Index view with DetailView filled instead of HomeView, so a direct link
            // opens the full page on the detail section.
            return this.View("Index", next);
        }
        /// <summary>
        /// Returns only the home section model, using the contextData exactly as it was bound from
        /// the request; no fixed ids are applied.
        /// </summary>
        [Route("Home")]
        public virtual ActionResult Home(ModuleContext contextData)
        {
            var repository = Repository as IDemoCRM360Repository;            
            return View(repository.GetHomeViewModel("HomeView", false, contextData));
        }
        /// <summary>
        /// Returns the detail section as a partial for an in-page POST; it delays for three seconds
        /// first.
        /// </summary>
        [Route("Detail/{context}")]
        [HttpPost]
        public virtual ActionResult Detail(string context, ModuleContext contextData)
        {
            // Holds the request thread for three seconds before any data is fetched; every POST
            // partial and both searches do the same.
            Thread.Sleep(3000);
            var repository = Repository as IDemoCRM360Repository;
            if(contextData != null)
            {
                contextData.MasterCustomerId = contextData.MasterCustomerId;
                contextData.SubCustomerId = contextData.SubCustomerId;
            }
            else
            {
                // When no context was bound, it falls back to the fixed customer "000000000132"
                // with sub id 0, the same values Index uses.
                contextData = new ModuleContext();
                contextData.MasterCustomerId = "000000000132";
                contextData.SubCustomerId = 0;
            }
            // An empty or null context falls back to the root id "DetailView"; any other value is
            // used as given, without the '-' to '.' conversion the other partials apply.
            context = string.IsNullOrEmpty(context) ? "DetailView" : context;
            var nextVm = repository.GetDetailViewModel(context,false,contextData);
            
            // The summary id is built from the chosen context, so a context of "DetailView" yields
            // "DetailView.ConstituentSummaryView".
            nextVm.ConstituentSummaryView = repository.GetConstituentSummaryViewModel(context + ".ConstituentSummaryView", false, contextData);

            return PartialView(nextVm);
        }

        /// <summary>
        /// NoStore with Duration 0 keeps the response out of the output cache, so each POST builds
        /// a fresh partial.
        /// </summary>
        [Route("ConstituentSummary/{context}")]
        [HttpPost]
        [OutputCache(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult ConstituentSummary(string context, ModuleContext contextData)
        {
            Thread.Sleep(3000);
            var repository = Repository as IDemoCRM360Repository;
            // Whatever ids the client posts are replaced by customer "000000000132" and sub id 0
            // before the repository call.
            contextData.MasterCustomerId = "000000000132";
            contextData.SubCustomerId = 0;
            // A context of "DetailView-ConstituentSummaryView" becomes
            // "DetailView.ConstituentSummaryView"; an empty context uses "ConstituentSummaryView".
            return this.PartialView("ConstituentSummary", repository.GetConstituentSummaryViewModel(
                                                                            string.IsNullOrEmpty(context) ? "ConstituentSummaryView" : context.Replace("-", ".")
                                                                            , false, contextData));
        }

        [Route("ConstituentProfileInfo/{context}")]
        [HttpPost]
        [OutputCache(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult ConstituentProfileInfo(string context, ModuleContext contextData)
        {
            Thread.Sleep(3000);
            var repository = Repository as IDemoCRM360Repository;
            // Unlike ConstituentSummary, it passes the bound contextData on unchanged; a context
            // "A-B-C" becomes view id "A.B.C".
            return this.PartialView("ConstituentProfileInfo", repository.GetConstituentProfileInfoViewModel(
                                                                            string.IsNullOrEmpty(context) ? "ConstituentProfileInfoView" : context.Replace("-", ".")
                                                                            , false, contextData));
        }

        [Route("ConstituentInvolvement/{context}")]
        [HttpPost]
        [OutputCache(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult ConstituentInvolvement(string context, ModuleContext contextData)
        {
            Thread.Sleep(3000);
            var repository = Repository as IDemoCRM360Repository;
            // Same shape as ConstituentProfileInfo, with "ConstituentInvolvementView" as the
            // fallback id when context is empty.
            return this.PartialView("ConstituentInvolvement", repository.GetConstituentInvolvementViewModel(
                                                                            string.IsNullOrEmpty(context) ? "ConstituentInvolvementView" : context.Replace("-", ".")
                                                                            , false, contextData));
        }

        [Route("ConstituentNameInfo/{context}")]
        [HttpPost]
        [OutputCache(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult ConstituentNameInfo(string context, ModuleContext contextData)
        {
            Thread.Sleep(3000);
            var repository = Repository as IDemoCRM360Repository;
            // Falls back to "ConstituentNameInfoView" when context is empty; the bound contextData
            // is used as is.
            return this.PartialView("ConstituentNameInfo", repository.GetConstituentNameInfoViewModel(
                                                                            string.IsNullOrEmpty(context) ? "ConstituentNameInfoView" : context.Replace("-", ".")
                                                                            , false, contextData));
        }

        [Route("ConstituentAddressInfo/{context}")]
        [HttpPost]
        [OutputCache(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult ConstituentAddressInfo(string context, ModuleContext contextData)
        {
            Thread.Sleep(3000);
            var repository = Repository as IDemoCRM360Repository;
            // Falls back to "ConstituentAddressInfoView" when context is empty; the bound
            // contextData is used as is.
            return this.PartialView("ConstituentAddressInfo", repository.GetConstituentAddressInfoViewModel(
                                                                            string.IsNullOrEmpty(context) ? "ConstituentAddressInfoView" : context.Replace("-", ".")
                                                                            , false, contextData));
        }

        [Route("ConstituentCommunicationInfo/{context}")]
        [HttpPost]
        [OutputCache(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult ConstituentCommunicationInfo(string context, ModuleContext contextData)
        {
            Thread.Sleep(3000);
            var repository = Repository as IDemoCRM360Repository;
            // Falls back to "ConstituentCommunicationInfoView" when context is empty; the bound
            // contextData is used as is.
            return this.PartialView("ConstituentCommunicationInfo", repository.GetConstituentCommunicationInfoViewModel(
                                                                            string.IsNullOrEmpty(context) ? "ConstituentCommunicationInfoView" : context.Replace("-", ".")
                                                                            , false, contextData));
        }

        [Route("SummaryOverview/{context}")]
        [HttpPost]
        [OutputCache(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult SummaryOverview(string context, ModuleContext contextData)
        {
            Thread.Sleep(3000);
            var repository = Repository as IDemoCRM360Repository;
            // Falls back to "SummaryOverviewView" when context is empty; the bound contextData is
            // used as is.
            return this.PartialView("SummaryOverview", repository.GetSummaryOverviewViewModel(
                                                                            string.IsNullOrEmpty(context) ? "SummaryOverviewView" : context.Replace("-", ".")
                                                                            , false, contextData));
        }

        [Route("SummaryInvolvement/{context}")]
        [HttpPost]
        [OutputCache(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult SummaryInvolvement(string context, ModuleContext contextData)
        {
            Thread.Sleep(3000);
            var repository = Repository as IDemoCRM360Repository;
            // Falls back to "SummaryInvolvementView" when context is empty; the bound contextData
            // is used as is.
            return this.PartialView("SummaryInvolvement", repository.GetSummaryInvolvementViewModel(
                                                                            string.IsNullOrEmpty(context) ? "SummaryInvolvementView" : context.Replace("-", ".")
                                                                            , false, contextData));
        }

        /// <summary>
        /// This action has no verb attribute, so any HTTP method reaches it. The search text comes
        /// from the last URL segment and goes to the repository under the fixed id
        /// "SearchResultsView".
        /// </summary>
        [Route("SimpleSearch/{SearchString}")]
        public virtual ActionResult SimpleSearch(string SearchString)
        {
            Thread.Sleep(3000);
            var repository = Repository as IDemoCRM360Repository;
            return this.PartialView("SearchResults", repository.GetSearchResultsViewModel("SearchResultsView", false, SearchString));
        }

        [Route("DoAdvanceSearch/{SearchString}")]
        public virtual ActionResult DoAdvanceSearch(string SearchString)
        {
            Thread.Sleep(3000);
            var repository = Repository as IDemoCRM360Repository;
            // Makes exactly the same call as SimpleSearch and renders the same "SearchResults"
            // partial, so both routes give identical results for the same text.
            return this.PartialView("SearchResults", repository.GetSearchResultsViewModel("SearchResultsView", false, SearchString));
        }
    }
}
