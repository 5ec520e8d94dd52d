/*
 * Declares meeting search: GetSearchBoxViewModel supplies the criteria model and
 * GetSearchResultsViewModel runs it. GetSearchResultsViewModelMoreData continues from its paths
 * alone, with no criteria argument.
 */
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Shared.Search;
using Milerel.Web.Models.Shared.Search.Meeting;

namespace Milerel.Web.Repositories.Shared.Interfaces
{
    public interface IMeetingSearchRepository : IControllerRepository
    {
        SearchResults<MeetingSearchResultVM> GetSearchResultsViewModel(string vmPath, bool persistState, MeetingSearchVM context, string searchVMPath);
        
        SearchResults<MeetingSearchResultVM> GetSearchResultsViewModelMoreData(string vmPath, bool persistState, string searchVMPath);

        MeetingSearchVM GetSearchBoxViewModel(string vmPath, bool persistState);
    }
}
