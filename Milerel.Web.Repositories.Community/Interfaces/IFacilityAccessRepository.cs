namespace Milerel.Web.Repositories.Community.Interfaces
{
    using Milerel.Web.Controllers.Core;
    using Milerel.Web.Models.Community.FacilityAccess;
    using Milerel.Web.Models.Community.FacilityAccess.Contexts;
    using Milerel.Web.Models.Shared.Search;
    using Milerel.Web.Models.Shared.Persona;
    using Milerel.API.Generated.CustomerInfo;
    /// <summary>
    /// Contract for the facility access repository: home, detail, summary, search box and persona
    /// view models.
    /// </summary>
    public interface IFacilityAccessRepository : IControllerRepository
    {

        /// <summary>
        /// Gets the HomeViewModel class
        /// </summary>
        /// <param name="vmPath">The path to where the View Model is in the VM tree</param>
        /// <param name="persistState">Flag to say if the state of the View Model should be saved during requests.  True == yes, False == no.  False need all calls below.
        /// <param name="context">The name of the context data section, ex: ChooseSignUpOption</param>
        /// <returns>The View Model</returns>
        HomeViewModel GetHomeViewModel(string vmPath, bool persistState, HomeViewModel context);

        /// <summary>
        /// Gets the DetailViewModel class
        /// </summary>
        /// <param name="vmPath">The path to where the View Model is in the VM tree</param>
        /// <param name="persistState">Flag to say if the state of the View Model should be saved during requests.  True == yes, False == no.  False need all calls below.
        /// <param name="context">The name of the context data section, ex: ChooseSignUpOption</param>
        /// <returns>The View Model</returns>
        DetailViewModel GetDetailViewModel(string vmPath, bool persistState, DetailViewModel context);

        /// <summary>
        /// Gets the FacilityAccessSummaryModel class
        /// </summary>
        /// <param name="vmPath">The path to where the View Model is in the VM tree</param>
        /// <param name="persistState">Flag to say if the state of the View Model should be saved during requests.  True == yes, False == no.  False need all calls below.
        /// <param name="context">The name of the context data section, ex: ChooseSignUpOption</param>
        /// <returns>The View Model</returns>
        FacilityAccessSummaryModel GetFacilityAccessSummaryModel(string vmPath, bool persistState, FacilityAccessSummaryModel context);

        /// <summary>
        /// Gets the BaseSearchVM class
        /// </summary>
        BaseSearchVM GetSearchBoxViewModel(string vmPath, bool persistState);

        /// <summary>
        /// Get the models for the available personas
        /// </summary>
        /// <param name="vmPath"></param>
        /// <param name="persistState"></param>
        /// <param name="contextData"></param>
        /// <param name="moduleName"></param>
        /// <returns></returns>
        PersonaModelContainer GetPersonaModels(string vmPath, bool persistState, ModuleContext contextData, string moduleName);


    }
}
