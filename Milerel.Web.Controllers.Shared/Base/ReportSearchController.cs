/*
 * Runs the report advanced search. DoAdvanceSearch renders results for the posted criteria, and
 * AdvanceSearchLoadMore renders more. Both use the Search/Reporting/SearchResults partial and
 * Repository cast to IReportSearchRepository.
 */
namespace Milerel.Web.Controllers.Shared.Base
{
    using System.Web.Mvc;
    using Milerel.Web.Controllers.Core;
    using Milerel.Web.Models.Shared.Search.Reporting;
    using Milerel.Web.Repositories.Shared.Interfaces;
    [RoutePrefix("ReportSearch")]

    public class ReportSearchController : BaseController
    {
        [Route("DoAdvanceSearch")]
        [HttpPost]
        public virtual ActionResult DoAdvanceSearch(ReportSearchVM SearchData)
        {
            IReportSearchRepository repo = this.Repository as IReportSearchRepository;
            // Forces a page size of 20, replacing the posted value.
            SearchData.PageSize = 20;
            return PartialView("Search/Reporting/SearchResults", repo.GetSearchResultsViewModel("SearchResultsView", false, SearchData, "SearchDataView"));
        }

        [Route("AdvanceSearchLoadMore")]
        [HttpPost]
        public virtual ActionResult AdvanceSearchLoadMore()
        {
            IReportSearchRepository repo = this.Repository as IReportSearchRepository;
            // Takes no input, so the repository must track what to return next.
            return PartialView("Search/Reporting/SearchResults", repo.GetSearchResultsViewModelMoreData("SearchResultsView", false, "SearchDataView"));
        }

    }
}
