using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Shared.Search;
using Milerel.Web.Models.Shared.Search.CRM360;
using System.Linq;

namespace Milerel.Web.Repositories.Shared.Interfaces
{
    public interface ICRM360SearchRepository : IControllerRepository
    {
        /// <summary>
        /// This would return the complete list of results based on the criteria user filled.
        /// </summary>
        /// <param name="vmPath">View Model Path.  Usually passed in by Frameowrk</param>
        /// <param name="persistState">whether to save or load the state from DB</param>
        /// <param name="context">Whatever criteria that controller sent to this function</param>
        SearchResults<CRM360SearchResultVM> GetSearchResultsViewModel(string vmPath, bool persistState, CRM360SearchVM context, string searchVMPath);
        
        /// <summary>
        /// Returns the next page of results for a search already run under searchVMPath, so no
        /// criteria are passed.
        /// </summary>
        SearchResults<CRM360SearchResultVM> GetSearchResultsViewModelMoreData(string vmPath, bool persistState, string searchVMPath);

        /// <summary>
        /// Returns the search box model for CRM360 searches, keyed by vmPath.
        /// </summary>
        CRM360SearchVM GetSearchBoxViewModel(string vmPath, bool persistState);
    }
}
