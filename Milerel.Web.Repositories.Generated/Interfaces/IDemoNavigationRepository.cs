/*
 * Declares four demo navigation model loaders for a controller repository. Each takes vmPath and a
 * model of the type it returns, with no persistState flag.
 */
using Milerel.Web.Models.Generated.DemoNavigation;
using Milerel.Web.Models.Generated.DemoNavigation.Contexts;
using Milerel.Web.Models.Shared.Search;
namespace Milerel.Web.Repositories.Generated.Interfaces
{
    public interface IDemoNavigationRepository : Controllers.Core.IControllerRepository
    {
        #region Get ViewModels
        HomeModel GetHomeModel(string vmPath, HomeModel context);

        DetailModel GetDetailModel(string vmPath, DetailModel context);

        SummaryModel GetSummaryModel(string vmPath, SummaryModel context);

        ContactTrackingModel GetContactTrackingModel(string vmPath, ContactTrackingModel context);
        #endregion

    }
}
