/*
 * Declares a single operation, Index, which builds the summary module's MainViewModel from a path,
 * a persist-state flag and a ModuleContext. Unlike its siblings, it does not extend
 * IControllerRepository.
 */
using Milerel.Logging;
using Milerel.Web.Models.TestGenerated.DemoCRM360Summary;
using Milerel.Web.Models.TestGenerated.DemoCRM360Summary.Contexts;
using System;

namespace Milerel.Web.Repositories.TestGenerated.Interfaces
{
    public interface IDemoCRM360SummaryRepository
    {
        MainViewModel Index(string vmPath, Boolean persistState, ModuleContext moduleContext);
    }
}
