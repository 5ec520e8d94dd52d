/*
 * Declares order search: GetSearchBoxViewModel supplies the criteria model and
 * GetSearchResultsViewModel runs it. GetSearchResultsViewModelMoreData continues from the paths
 * alone, with no criteria argument.
 */
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Shared.Search;
using Milerel.Web.Models.Shared.Search.Order;

namespace Milerel.Web.Repositories.Shared.Interfaces
{
    public interface IOrderSearchRepository : IControllerRepository
    {
        SearchResults<OrderSearchResultVM> GetSearchResultsViewModel(string vmPath, bool persistState, OrderSearchVM context, string searchVMPath);

        SearchResults<OrderSearchResultVM> GetSearchResultsViewModelMoreData(string vmPath, bool persistState, string searchVMPath);

        OrderSearchVM GetSearchBoxViewModel(string vmPath, bool persistState);
    }
}
