/*
 * Runs the order advanced search. DoAdvanceSearch renders results for the posted criteria, and
 * AdvanceSearchLoadMore renders more. Both use the Search/Order/SearchResults partial and
 * Repository cast to IOrderSearchRepository.
 */
namespace Milerel.Web.Controllers.Shared.Base
{
    using System.Web.Mvc;
    using Milerel.Web.Controllers.Core;
    using Milerel.Web.Models.Shared.Search.Order;
    using Milerel.Web.Repositories.Shared.Interfaces;
    [RoutePrefix("OrderSearch")]

    public class OrderSearchController : BaseController
    {
        [Route("DoAdvanceSearch")]
        [HttpPost]
        public virtual ActionResult DoAdvanceSearch(OrderSearchVM SearchData)
        {
            IOrderSearchRepository repo = this.Repository as IOrderSearchRepository;
            // Overrides any client page size with 20.
            SearchData.PageSize = 20;
            return PartialView("Search/Order/SearchResults", repo.GetSearchResultsViewModel("SearchResultsView", false, SearchData, "SearchDataView"));
        }

        [Route("AdvanceSearchLoadMore")]
        [HttpPost]
        public virtual ActionResult AdvanceSearchLoadMore()
        {
            IOrderSearchRepository repo = this.Repository as IOrderSearchRepository;
            // With no parameters, the repository alone decides what the next batch of results
            // holds.
            return PartialView("Search/Order/SearchResults", repo.GetSearchResultsViewModelMoreData("SearchResultsView", false, "SearchDataView"));
        }

    }
}
