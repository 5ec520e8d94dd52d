/*
 * Declares the committee operations that a controller repository must supply: home, search box,
 * detail and summary loaders, plus loading, updating and saving a primary contact. The loaders
 * take vmPath and persistState, and all of them except the search box loader also take a context.
 */
using Milerel.Web.Models.Generated.Committee;
using Milerel.Web.Models.Generated.Committee.Contexts;
using Milerel.Web.Models.Shared.Search;
namespace Milerel.Web.Repositories.Generated.Interfaces
{
    public interface ICommitteeRepository : Controllers.Core.IControllerRepository
    {
        /// <summary>
        /// loadMore is optional and defaults to null.
        /// </summary>
        HomeViewModel GetHomeViewModel(string vmPath, bool persistState, HomeViewModel contextData, string loadMore = null);
        BaseSearchVM GetSearchBoxViewModel(string vmPath, bool persistState);
        DetailViewModel GetDetailViewModel(string vmPath, bool persistState, ModuleContext contextData);
        CommitteeSummaryViewModel GetCommitteeSummaryViewModel(string vmPath,
            bool persistState, ModuleContext contextData);
        CommitteePrimaryContactViewModel GetCommitteePrimaryContactViewModel(string vmPath, bool persistState, CommitteePrimaryContactViewModel contextData);
        CommitteePrimaryContactViewModel UpdatePrimaryContact(string vmPath, bool persistState, CommitteePrimaryContactViewModel contextData);
        /// <summary>
        /// Takes only the ModuleContext and returns a string.
        /// </summary>
        string GetCurrentMemberEmail(ModuleContext contextData);
        CommitteePrimaryContactViewModel SaveAndLoadChooser(string vmPath, bool persistState, CommitteePrimaryContactViewModel contextData);
    }
}
