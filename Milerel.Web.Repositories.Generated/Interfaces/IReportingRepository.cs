/*
 * Declares the reporting contract reached through IControllerRepository. Members use the same
 * vmPath, persistState and contextData shape as the other repositories. ReportDetailVM passes
 * through get, save-and-load-chooser, run and direct-run. Favorites work on a single ReportDetail,
 * while AllReportVM carries the search context for listing and loading more reports.
 */
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Generated.Reporting;
using Milerel.Web.Models.Shared.Search;

namespace Milerel.Web.Repositories.Generated.Interfaces
{
    public interface IReportingRepository : IControllerRepository
    {
        HomeViewModel GetHomeViewModel(string vmPath, bool persistState, HomeViewModel contextData, string loadMore = null);

        BaseSearchVM GetSearchBoxViewModel(string vmPath, bool persistState);

        ReportDetailVM GetReportDetail(string vmPath, bool persistState, ReportDetailVM contextData);

        ReportDetailVM SaveAndLoadChooser(string vmPath, bool persistState, ReportDetailVM contextData);

        ReportDetailVM RunReport(string vmPath, bool persistState, ReportDetailVM contextData);

        ReportDetailVM DirectRunReport(string vmPath, bool persistState, ReportDetailVM contextData);

        ReportDetails GetFavoriteDetails(string vmPath, bool persistState, ReportDetail contextData);

        /// <summary>
        /// Moving favorites up and down and deleting them return void, so callers have to reload
        /// with GetFavoriteDetails to see the new order.
        /// </summary>
        void MoveFavoriteReportUp(string vmPath, bool persistState, ReportDetail contextData);

        void MoveFavoriteReportDown(string vmPath, bool persistState, ReportDetail contextData);

        void DeleteFavoriteReport(string vmPath, bool persistState, ReportDetail contextData);

        AllReportVM GetAllReports(string vmPath, bool persistState, AllReportVM searchContext);

        AllReportVM AllReportsLoadMore(string vmPath, bool persistState, AllReportVM searchContext);

        bool AddToFavorite(ReportDetail contextData);
    }
}
