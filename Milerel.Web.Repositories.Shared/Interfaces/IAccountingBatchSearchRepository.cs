/*
 * Declares accounting batch search: GetSearchBoxViewModel supplies the criteria model, and
 * GetSearchResultsViewModel takes that model back with a search path to return results.
 */
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Shared.Search;
using Milerel.Web.Models.Shared.Search.AccountingBatch;

namespace Milerel.Web.Repositories.Shared.Interfaces
{
    public interface IAccountingBatchSearchRepository : IControllerRepository
    {
        SearchResults<BatchSearchResultVM> GetSearchResultsViewModel(string vmPath, bool persistState, BatchSearchVM context, string searchVMPath);

        BatchSearchVM GetSearchBoxViewModel(string vmPath, bool persistState);
    }
}
