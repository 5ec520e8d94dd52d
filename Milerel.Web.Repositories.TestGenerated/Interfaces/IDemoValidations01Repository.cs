/*
 * Declares the DemoValidations01 repository contract. The home model needs only a path and a
 * persist-state flag, while the detail model also takes a ModuleContext.
 */
using Milerel.Logging;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.TestGenerated.DemoValidations01;
using System;

namespace Milerel.Web.Repositories.TestGenerated.Interfaces
{
    public interface IDemoValidations01Repository : IControllerRepository
    {
        HomeViewModel GetHomeViewModel(string vmPath, Boolean persistState);
        DetailViewModel GetDetailViewModel(string vmPath, Boolean persistState, ModuleContext contextData);
    }
}
