/*
 * Runs the committee advanced search. DoAdvanceSearch takes the posted criteria and renders
 * results, and AdvanceSearchLoadMore renders further results through the same SearchResults
 * partial. Both get their data from Repository cast to ICommitteeSearchRepository.
 */
namespace Milerel.Web.Controllers.Shared.Base
{
    using System.Web.Mvc;
    using Milerel.Web.Controllers.Core;
    using Milerel.Web.Models.Shared.Search.Committee;
    using Milerel.Web.Repositories.Shared.Interfaces;
    [RoutePrefix("CommitteeSearch")]

    public class CommitteeSearchController : BaseController
    {
        [Route("DoAdvanceSearch")]
        [HttpPost]
        public virtual ActionResult DoAdvanceSearch(CommitteeSearchVM SearchData)
        {
            ICommitteeSearchRepository repo = this.Repository as ICommitteeSearchRepository;
            // Page size is fixed at 20 here and overrides any value the client posted.
            SearchData.PageSize = 20;
            return PartialView("Search/Committee/SearchResults", repo.GetSearchResultsViewModel("SearchResultsView", false, SearchData, "SearchDataView"));
        }

        [Route("AdvanceSearchLoadMore")]
        [HttpPost]
        public virtual ActionResult AdvanceSearchLoadMore()
        {
            ICommitteeSearchRepository repo = this.Repository as ICommitteeSearchRepository;
            // No request data is read here, so the repository alone decides which rows come next.
            return PartialView("Search/Committee/SearchResults", repo.GetSearchResultsViewModelMoreData("SearchResultsView", false, "SearchDataView"));
        }

    }
}
