/*
 * Declares the Demo module's repository contract and extends IControllerRepository. Each getter
 * takes a view-model path plus a model of the very type it returns, passed as context. No member
 * here takes a persist-state flag or a ModuleContext.
 */
using Milerel.Logging;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.TestGenerated.Demo;

namespace Milerel.Web.Repositories.TestGenerated.Interfaces
{
    public interface IDemoRepository : IControllerRepository
    {
        /// <summary>
        /// For example, a caller passes a DemoViewModel as context and gets a DemoViewModel back.
        /// </summary>
        DemoViewModel GetDemoViewModel(string vmPath, DemoViewModel context);
        EmptyViewModel GetEmptyViewModel(string vmPath, EmptyViewModel context);
        DemoNavigation GetDemoNavigation(string vmPath, DemoNavigation context);
        GridModel GetGridModel(string vmPath, GridModel context);
        DemoPartialViewViewModel GetDemoPartialViewViewModel(string vmPath, DemoPartialViewViewModel context);
        DetailViewModel GetDetailViewModel(string vmPath, DetailViewModel context);
        HomeViewModel GetHomeViewModel(string vmPath, HomeViewModel context);
    }
}
