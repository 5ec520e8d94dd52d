/*
 * Declares what a controller-facing repository must supply for the DemoCRM360 module. Every member
 * returns one view model and takes a view-model path and a persist-state flag. Most members also
 * take a ModuleContext. Because the interface extends IControllerRepository, an implementer must
 * also meet that contract.
 */
using Milerel.Logging;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.TestGenerated.DemoCRM360;
using Milerel.Web.Models.TestGenerated.DemoCRM360.Contexts;
using System;

namespace Milerel.Web.Repositories.TestGenerated.Interfaces
{
    public interface IDemoCRM360Repository : IControllerRepository
    {
        HomeViewModel GetHomeViewModel(string vmPath, Boolean persistState, ModuleContext contextData);
        /// <summary>
        /// This is the only member here that takes nothing beyond the path and the flag, so the
        /// search box is built without any module context.
        /// </summary>
        SearchBoxViewModel GetSearchBoxViewModel(string vmPath, Boolean persistState);
        /// <summary>
        /// This member takes the raw search string in place of a ModuleContext, so results depend
        /// only on the query text passed in.
        /// </summary>
        SearchResultsViewModel GetSearchResultsViewModel(string vmPath, Boolean persistState, string SearchString);
        DetailViewModel GetDetailViewModel(string vmPath, Boolean persistState, ModuleContext contextData);
        /// <summary>
        /// The constituent and summary getters below share this signature shape and differ only in
        /// the view model they return.
        /// </summary>
        ConstituentSummaryViewModel GetConstituentSummaryViewModel(string vmPath, Boolean persistState, ModuleContext contextData);
        ConstituentAddressInfoViewModel GetConstituentAddressInfoViewModel(string vmPath, Boolean persistState, ModuleContext contextData);
        ConstituentCommunicationViewModel GetConstituentCommunicationInfoViewModel(string vmPath, Boolean persistState, ModuleContext contextData);
        ConstituentNameInfoViewModel GetConstituentNameInfoViewModel(string vmPath, Boolean persistState, ModuleContext contextData);
        ConstituentInvolvementViewModel GetConstituentInvolvementViewModel(string vmPath, Boolean persistState, ModuleContext contextData);
        ConstituentProfileInfoViewModel GetConstituentProfileInfoViewModel(string vmPath, Boolean persistState, ModuleContext contextData);
        SummaryInvolvementViewModel GetSummaryInvolvementViewModel(string vmPath, Boolean persistState, ModuleContext contextData);
        SummaryOverviewViewModel GetSummaryOverviewViewModel(string vmPath, Boolean persistState, ModuleContext contextData);
    }
}
