/*
 * Declares committee search: GetSearchBoxViewModel supplies the criteria model and
 * GetSearchResultsViewModel runs it. GetSearchResultsViewModelMoreData continues from its paths
 * alone, with no criteria argument.
 */
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Shared.Search;
using Milerel.Web.Models.Shared.Search.Committee;

namespace Milerel.Web.Repositories.Shared.Interfaces
{
    public interface ICommitteeSearchRepository : IControllerRepository
    {
        SearchResults<CommitteeSearchResultVM> GetSearchResultsViewModel(string vmPath, bool persistState, CommitteeSearchVM context, string searchVMPath);
        
        SearchResults<CommitteeSearchResultVM> GetSearchResultsViewModelMoreData(string vmPath, bool persistState, string searchVMPath);

        CommitteeSearchVM GetSearchBoxViewModel(string vmPath, bool persistState);
    }
}
