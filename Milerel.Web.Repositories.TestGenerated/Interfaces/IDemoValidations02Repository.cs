/*
 * Declares the DemoValidations02 repository contract, covering home, detail, contact-tracking list
 * and contact-tracking edit view models. Each member is reached by path and persist-state flag.
 */
using Milerel.Logging;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.TestGenerated.DemoValidations02;
using System;

namespace Milerel.Web.Repositories.TestGenerated.Interfaces
{
    public interface IDemoValidations02Repository : IControllerRepository
    {
        HomeViewModel GetHomeViewModel(string vmPath, Boolean persistState);
        DetailViewModel GetDetailViewModel(string vmPath, Boolean persistState, ModuleContext contextData);
        EditContactTrackingViewModel GetEditContactTrackingViewModel(string vmPath, Boolean persistState, EditContactTrackingViewModel contextData);
        ContactTrackingListViewModel GetContactTrackingListViewModel(string vmPath, Boolean persistState, ModuleContext contextData);
        /// <summary>
        /// This save call has the same signature as GetEditContactTrackingViewModel. It takes the
        /// edit model itself as context and returns an edit model, rather than using a
        /// ModuleContext like the detail and list getters.
        /// </summary>
        EditContactTrackingViewModel SaveContactTracking(string vmPath, Boolean persistState, EditContactTrackingViewModel contextData);
    }
}
