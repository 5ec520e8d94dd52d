using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Shared.Search;
using Milerel.Web.Models.Shared.Search.Reporting;
using System.Linq;

namespace Milerel.Web.Repositories.Shared.Interfaces
{
    public interface IReportSearchRepository : IControllerRepository
    {
        /// <summary>
        /// This would return the complete list of results based on the criteria user filled.
        /// </summary>
        /// <param name="vmPath">View Model Path.  Usually passed in by Frameowrk</param>
        /// <param name="persistState">whether to save or load the state from DB</param>
        /// <param name="context">Whatever criteria that controller sent to this function</param>
        SearchResults<ReportSearchResultVM> GetSearchResultsViewModel(string vmPath, bool persistState, ReportSearchVM context, string searchVMPath);
        
        /// <summary>
        /// Returns the next page of report results for the search already stored under
        /// searchVMPath. No criteria are passed, so that search must have run first.
        /// </summary>
        SearchResults<ReportSearchResultVM> GetSearchResultsViewModelMoreData(string vmPath, bool persistState, string searchVMPath);

        /// <summary>
        /// Builds the report search box model.
        /// </summary>
        ReportSearchVM GetSearchBoxViewModel(string vmPath, bool persistState);
    }
}
