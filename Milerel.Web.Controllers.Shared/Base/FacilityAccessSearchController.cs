/*
 * Runs the facility access advanced search. DoAdvanceSearch renders results for the posted
 * criteria, and AdvanceSearchLoadMore renders more of them. Both use the
 * Search/FacilityAccess/SearchResults partial and Repository cast to
 * IFacilityAccessSearchRepository.
 */
namespace Milerel.Web.Controllers.Shared.Base
{
    using System.Web.Mvc;
    using Milerel.Web.Controllers.Core;
    using Milerel.Web.Models.Shared.Search.FacilityAccess;
    using Milerel.Web.Repositories.Shared.Interfaces;
    [RoutePrefix("FacilityAccessSearch")]

    public class FacilityAccessSearchController : BaseController
    {
        [Route("DoAdvanceSearch")]
        [HttpPost]
        public virtual ActionResult DoAdvanceSearch(FacilityAccessSearchVM SearchData)
        {
            IFacilityAccessSearchRepository repo = this.Repository as IFacilityAccessSearchRepository;
            // Whatever page size the client sends is replaced with 20 before the repository runs
            // the search.
            SearchData.PageSize = 20;
            return PartialView("Search/FacilityAccess/SearchResults", repo.GetSearchResultsViewModel("SearchResultsView", false, SearchData, "SearchDataView"));
        }

        [Route("AdvanceSearchLoadMore")]
        [HttpPost]
        public virtual ActionResult AdvanceSearchLoadMore()
        {
            IFacilityAccessSearchRepository repo = this.Repository as IFacilityAccessSearchRepository;
            // Takes no parameters, so the repository must supply the criteria and position for the
            // next rows itself.
            return PartialView("Search/FacilityAccess/SearchResults", repo.GetSearchResultsViewModelMoreData("SearchResultsView", false, "SearchDataView"));
        }

    }
}
