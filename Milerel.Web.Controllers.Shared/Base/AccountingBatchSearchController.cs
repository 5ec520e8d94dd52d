/*
 * Handles a posted accounting batch search. The criteria go to the controller's repository, and
 * the view model it returns is rendered as the Search/AccountingBatch/SearchResults partial.
 */
namespace Milerel.Web.Controllers.Shared.Base
{
    using System.Web.Mvc;
    using Milerel.Web.Controllers.Core;
    using Milerel.Web.Models.Shared.Search.AccountingBatch;
    using Milerel.Web.Repositories.Shared.Interfaces;
    [RoutePrefix("AccountingBatchSearchSearch")]

    public class AccountingBatchSearchController : BaseController
    {
        [Route("DoAdvanceSearch")]
        [HttpPost]
        public virtual ActionResult DoAdvanceSearch(BatchSearchVM SearchData)
        {
            // The shared Repository is cast to the search interface, and the posted criteria, page
            // size included, are passed on unchanged.
            IAccountingBatchSearchRepository repo = this.Repository as IAccountingBatchSearchRepository;
            return PartialView("Search/AccountingBatch/SearchResults", repo.GetSearchResultsViewModel("SearchResultsView", false, SearchData, "SearchDataView"));
        }



    }
}
