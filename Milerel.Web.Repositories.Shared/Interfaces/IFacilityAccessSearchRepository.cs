/*
 * Declares facility access search: GetSearchBoxViewModel supplies the criteria model and
 * GetSearchResultsViewModel runs it with a search path. GetSearchResultsViewModelMoreData
 * continues from the paths alone, with no criteria object.
 */
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Shared.Search;
using Milerel.Web.Models.Shared.Search.FacilityAccess;

namespace Milerel.Web.Repositories.Shared.Interfaces
{
    public interface IFacilityAccessSearchRepository : IControllerRepository
    {
        SearchResults<FacilityAccessSearchResultVM> GetSearchResultsViewModel(string vmPath, bool persistState, FacilityAccessSearchVM context, string searchVMPath);
        
        SearchResults<FacilityAccessSearchResultVM> GetSearchResultsViewModelMoreData(string vmPath, bool persistState, string searchVMPath);

        FacilityAccessSearchVM GetSearchBoxViewModel(string vmPath, bool persistState);
    }
}
