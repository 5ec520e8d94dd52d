/*
 * Runs the meeting advanced search. DoAdvanceSearch renders results for the posted criteria, and
 * AdvanceSearchLoadMore renders more of them. Both use the Search/Meeting/SearchResults partial
 * and Repository cast to IMeetingSearchRepository.
 */
namespace Milerel.Web.Controllers.Shared.Base
{
    using System.Web.Mvc;
    using Milerel.Web.Controllers.Core;
    using Milerel.Web.Models.Shared.Search.Meeting;
    using Milerel.Web.Repositories.Shared.Interfaces;
    [RoutePrefix("MeetingSearch")]

    public class MeetingSearchController : BaseController
    {
        [Route("DoAdvanceSearch")]
        [HttpPost]
        public virtual ActionResult DoAdvanceSearch(MeetingSearchVM SearchData)
        {
            IMeetingSearchRepository repo = this.Repository as IMeetingSearchRepository;
            // The page size is forced to 20 whatever the client posted.
            SearchData.PageSize = 20;
            return PartialView("Search/Meeting/SearchResults", repo.GetSearchResultsViewModel("SearchResultsView", false, SearchData, "SearchDataView"));
        }

        [Route("AdvanceSearchLoadMore")]
        [HttpPost]
        public virtual ActionResult AdvanceSearchLoadMore()
        {
            IMeetingSearchRepository repo = this.Repository as IMeetingSearchRepository;
            // Reads no request data, so the repository alone decides which further rows are
            // returned.
            return PartialView("Search/Meeting/SearchResults", repo.GetSearchResultsViewModelMoreData("SearchResultsView", false, "SearchDataView"));
        }

    }
}
