/*
 * Serves the demo pages. Index returns the full page with a tree of freshly built, empty child
 * models, and every other action returns a partial view for one section. Most partial actions cast
 * the shared Repository to IDemoRepository, ask it for a model by a dotted view-model path, and
 * stamp that path onto the result as VmPath. The path arrives in the URL with hyphens in place of
 * dots, so every action turns hyphens back into dots before using it. When the path is null or
 * empty, the repository receives a fixed default name for that action, but VmPath is left empty.
 */
using System;
using System.Web.Mvc;
using Milerel.Web.Models.Shared.Persona;
using Milerel.Web.Models.TestGenerated.Demo;
using Milerel.Web.Repositories.TestGenerated.Interfaces;
using System.Collections.Generic;

namespace Milerel.Web.Controllers.TestGenerated.Base
{
    /// <summary>
    /// All action routes below sit under the Demo prefix, so Home, for example, is reached at
    /// Demo/Home/{vmPath}.
    /// </summary>
    [RoutePrefix("Demo")]
    [Route("{action=index}")]
    public class DemoController : BaseGenController
    {

        /// <summary>
        /// Builds the whole page model itself, without calling the repository or reading context,
        /// so every section the main model holds is a new, non-null object; only the search box
        /// gets a VmPath here.
        /// </summary>
        [Route("Index")]
        public virtual ActionResult Index(string vmPath, Models.TestGenerated.Demo.MainViewModel context)
        {
            var tryCast = Repository as IDemoRepository;
            var retVal = new Models.TestGenerated.Demo.MainViewModel
            {
                SearchBoxView = new SearchBoxViewModel() { VmPath = "SearchBox"},
                SearchResultsView = new SearchResultsViewModel { },
                HomeView = new HomeViewModel { },
                DetailView = new DetailViewModel()
                {
                    DemoPartialView = new DemoPartialViewViewModel()
                    {
                        DemoView = new EmptyViewModel(),
                        DemoBinding = new DemoViewModel(),
                        DemoNavigation = new DemoNavigation()
                    }
                },
                PersonaModelContainer = new PersonaModelContainer() {}
            };
            
            // Hyphens become dots, so a vmPath of Detail-DemoPartialView yields
            // Detail.DemoPartialView; null becomes an empty string.
            retVal.VmPath = vmPath == null ? "" : vmPath.Replace("-", ".");

            // View rather than PartialView, so this is the one action here rendered as a full page
            // with its layout.
            return View(retVal);
        }

        
        /// <summary>
        /// DemoButtonGroup and DemoSwitch follow the same steps with GetDemoViewModel; they differ
        /// only in the route and the default name.
        /// </summary>
        [Route("DemoButton/{vmPath}")]
        public virtual ActionResult DemoButton(string vmPath, Models.TestGenerated.Demo.DemoViewModel context)
        {
            var tryCast = Repository as IDemoRepository;
            // An empty or null vmPath sends DemoButtonView to the repository, while a path of
            // Detail-DemoButton sends Detail.DemoButton; the bound context is passed on as it was
            // bound.
            var retVal = tryCast.GetDemoViewModel(string.IsNullOrEmpty(vmPath) ? "DemoButtonView" : vmPath.Replace("-", "."), context);

            // The path is recomputed from the raw argument rather than reusing the fallback, so
            // for an empty path the model's VmPath is empty even though the repository got
            // DemoButtonView.
            retVal.VmPath = vmPath == null ? "" : vmPath.Replace("-", ".");

            // PartialView without a name looks up the view named after the action, here
            // DemoButton.
            return PartialView(retVal);
        }
        
        [Route("DemoButtonGroup/{vmPath}")]
        public virtual ActionResult DemoButtonGroup(string vmPath, Models.TestGenerated.Demo.DemoViewModel context)
        {
            var tryCast = Repository as IDemoRepository;
            var retVal = tryCast.GetDemoViewModel(string.IsNullOrEmpty(vmPath) ? "DemoButtonGroupView" : vmPath.Replace("-", "."), context);

            retVal.VmPath = vmPath == null ? "" : vmPath.Replace("-", ".");

            return PartialView(retVal);
        }
        
        /// <summary>
        /// DemoDatePicker, DemoLayout, DemoLocalization, DemoMenu, DemoLookup, DemoNavigationTab
        /// and DemoTextBox share this shape, but they bind an EmptyViewModel and call
        /// GetEmptyViewModel.
        /// </summary>
        [Route("DemoDatePicker/{vmPath}")]
        public virtual ActionResult DemoDatePicker(string vmPath, Models.TestGenerated.Demo.EmptyViewModel context)
        {
            var tryCast = Repository as IDemoRepository;
            var retVal = tryCast.GetEmptyViewModel(string.IsNullOrEmpty(vmPath) ? "DemoDatePickerView" : vmPath.Replace("-", "."), context);

            retVal.VmPath = vmPath == null ? "" : vmPath.Replace("-", ".");

            return PartialView(retVal);
        }
        
        [Route("DemoLayout/{vmPath}")]
        public virtual ActionResult DemoLayout(string vmPath, Models.TestGenerated.Demo.EmptyViewModel context)
        {
            var tryCast = Repository as IDemoRepository;
            var retVal = tryCast.GetEmptyViewModel(string.IsNullOrEmpty(vmPath) ? "DemoLayoutView" : vmPath.Replace("-", "."), context);

            retVal.VmPath = vmPath == null ? "" : vmPath.Replace("-", ".");

            return PartialView(retVal);
        }
        
        [Route("DemoLocalization/{vmPath}")]
        public virtual ActionResult DemoLocalization(string vmPath, Models.TestGenerated.Demo.EmptyViewModel context)
        {
            var tryCast = Repository as IDemoRepository;
            var retVal = tryCast.GetEmptyViewModel(string.IsNullOrEmpty(vmPath) ? "DemoLocalizationView" : vmPath.Replace("-", "."), context);

            retVal.VmPath = vmPath == null ? "" : vmPath.Replace("-", ".");

            return PartialView(retVal);
        }
        
        [Route("DemoMenu/{vmPath}")]
        public virtual ActionResult DemoMenu(string vmPath, Models.TestGenerated.Demo.EmptyViewModel context)
        {
            var tryCast = Repository as IDemoRepository;
            var retVal = tryCast.GetEmptyViewModel(string.IsNullOrEmpty(vmPath) ? "DemoMenuView" : vmPath.Replace("-", "."), context);

            retVal.VmPath = vmPath == null ? "" : vmPath.Replace("-", ".");

            return PartialView(retVal);
        }

        [Route("DemoLookup/{vmPath}")]
        public virtual ActionResult DemoLookup(string vmPath, Models.TestGenerated.Demo.EmptyViewModel context)
        {
            var tryCast = Repository as IDemoRepository;
            var retVal = tryCast.GetEmptyViewModel(string.IsNullOrEmpty(vmPath) ? "DemoLookupView" : vmPath.Replace("-", "."), context);

            retVal.VmPath = vmPath == null ? "" : vmPath.Replace("-", ".");

            return PartialView(retVal);
        }
        
        [Route("DemoNavigationGrid/{vmPath}")]
        public virtual ActionResult DemoNavigationGrid(string vmPath, Models.TestGenerated.Demo.DemoNavigation context)
        {
            var tryCast = Repository as IDemoRepository;
            
            // The repository result is kept, but its GridView is replaced right after, so whatever
            // grid rows it held never reach the view.
            var retVal = tryCast.GetDemoNavigation(string.IsNullOrEmpty(vmPath) ? "DemoNavigationGridView" : vmPath.Replace("-", "."), context);
            //When we use dataContext as part of the NVPairs, the NVPair is empty at this point. We need to add some dummy data to send it back to the client
            retVal.GridView = new List<GridModel>()
            {
                new GridModel()
                {
                    // With this single row, the grid always shows exactly one entry, whose
                    // customer ids are the fixed strings MCID and SCID.
                    MasterCustomerId = "MCID", 
                    SubCustomerId = "SCID",
                    GridModelField = "Click here to send MasterCustomerId Grid data as Context Data"
                }
            };

            retVal.VmPath = vmPath == null ? "" : vmPath.Replace("-", ".");

            // The view is named explicitly, so renaming this action would not change which view
            // renders.
            return PartialView("DemoNavigationGrid", retVal);
        }

        
        [Route("DemoNavigationRenderer/{vmPath}")]
        public virtual ActionResult DemoNavigationRenderer(string vmPath, Models.TestGenerated.Demo.DemoPartialViewViewModel context)
        {
            var tryCast = Repository as IDemoRepository;
           
            // Only properties other than DemoNavigation, DemoBinding and DemoView survive from the
            // repository result, because the next three lines replace those with new objects; the
            // navigation gets an empty, non-null GridView list.
            var retVal = tryCast.GetDemoPartialViewViewModel(string.IsNullOrEmpty(vmPath) ? "DemoNavigationRendererView" : vmPath.Replace("-", "."), context);
            retVal.DemoNavigation = new DemoNavigation() {GridView = new List<GridModel>()};
            retVal.DemoBinding = new DemoViewModel() {};
            retVal.DemoView = new EmptyViewModel() {};
            retVal.VmPath = vmPath == null ? "" : vmPath.Replace("-", ".");

            return PartialView(retVal);
        }

        [Route("DemoNavigationViewSwitcher/{vmPath}")]
        public virtual ActionResult DemoNavigationviewSwitcher(string vmPath, Models.TestGenerated.Demo.DemoNavigation context)
        {
            var tryCast = Repository as IDemoRepository;
            var retVal = tryCast.GetDemoNavigation(string.IsNullOrEmpty(vmPath) ? "DemoNavigationViewSwitcherView" : vmPath.Replace("-", "."), context);
            // NavView and DemoView are reset to new empty objects, discarding anything the
            // repository set on them; DemoNavigationSimple and DemoNavigationTabStrip do the same.
            retVal.NavView = new DemoNavigation() { };
            retVal.DemoView = new EmptyViewModel { };
            retVal.VmPath = vmPath == null ? "" : vmPath.Replace("-", ".");

            // The view is named explicitly, so it stays DemoNavigationViewSwitcher even though the
            // method name spells view with a lower-case v.
            return PartialView("DemoNavigationViewSwitcher", retVal);
        }

        [Route("DemoNavigationPartialView/{vmPath}")]
        public virtual ActionResult DemoNavigationPartialView(string vmPath, Models.TestGenerated.Demo.DemoNavigation context)
        {
            var tryCast = Repository as IDemoRepository;
            // Unlike its navigation siblings, this action leaves NavView and DemoView as the
            // repository returned them.
            var retVal = tryCast.GetDemoNavigation(string.IsNullOrEmpty(vmPath) ? "DemoNavigationPartialViewView" : vmPath.Replace("-", "."), context);
            retVal.VmPath = vmPath == null ? "" : vmPath.Replace("-", ".");

            return PartialView("DemoNavigationPartialView", retVal);
        }
        
        [Route("DemoNavigationSimple/{vmPath}")]
        public virtual ActionResult DemoNavigationSimple(string vmPath, Models.TestGenerated.Demo.DemoNavigation context)
        {
            var tryCast = Repository as IDemoRepository;
            // The fallback name here is DemoNavigationViewSimple, with View in the middle rather
            // than appended as in the other actions.
            var retVal = tryCast.GetDemoNavigation(string.IsNullOrEmpty(vmPath) ? "DemoNavigationViewSimple" : vmPath.Replace("-", "."), context);
            retVal.NavView = new DemoNavigation() { };
            retVal.DemoView = new EmptyViewModel { };
            retVal.VmPath = vmPath == null ? "" : vmPath.Replace("-", ".");

            return PartialView("DemoNavigationSimple", retVal);
        }

        [Route("DemoNavigationTabStrip/{vmPath}")]
        public virtual ActionResult DemoNavigationTabStrip(string vmPath, Models.TestGenerated.Demo.DemoNavigation context)
        {
            var tryCast = Repository as IDemoRepository;
            var retVal = tryCast.GetDemoNavigation(string.IsNullOrEmpty(vmPath) ? "DemoNavigationTabStripView" : vmPath.Replace("-", "."), context);
            retVal.NavView = new DemoNavigation(){ };
            retVal.DemoView = new EmptyViewModel { };
            retVal.VmPath = vmPath == null ? "" : vmPath.Replace("-", ".");

            return PartialView("DemoNavigationTabStrip", retVal);
        }

        [Route("DemoNavigationTab/{vmPath}")]
        public virtual ActionResult DemoNavigationTab(string vmPath, Models.TestGenerated.Demo.EmptyViewModel context)
        {
            var tryCast = Repository as IDemoRepository;
            var retVal = tryCast.GetEmptyViewModel(string.IsNullOrEmpty(vmPath) ? "DemoNavigationTabView" : vmPath.Replace("-", "."), context);

            retVal.VmPath = vmPath == null ? "" : vmPath.Replace("-", ".");

            return PartialView(retVal);
        }

        
        [Route("DemoPartialViewRenderer/{vmPath}")]
        public virtual ActionResult DemoPartialViewRenderer(string vmPath, Models.TestGenerated.Demo.DemoPartialViewViewModel context)
        {
            var tryCast = Repository as IDemoRepository;
            // Builds the model directly, without the repository or the bound context. Each child
            // gets a new object and the navigation an empty GridView list, the same shape
            // DemoNavigationRenderer produces after its resets.
            var retVal = new DemoPartialViewViewModel()
            {
                DemoView = new EmptyViewModel(),
                DemoBinding = new DemoViewModel(),
                DemoNavigation = new DemoNavigation()
                {
                    GridView = new List<GridModel>()
                }
            };
            retVal.VmPath = vmPath == null ? "" : vmPath.Replace("-", ".");

            return PartialView(retVal);
        }

        
        [Route("DemoSwitch/{vmPath}")]
        public virtual ActionResult DemoSwitch(string vmPath, Models.TestGenerated.Demo.DemoViewModel context)
        {
            var tryCast = Repository as IDemoRepository;
            var retVal = tryCast.GetDemoViewModel(string.IsNullOrEmpty(vmPath) ? "DemoSwitchView" : vmPath.Replace("-", "."), context);

            retVal.VmPath = vmPath == null ? "" : vmPath.Replace("-", ".");

            return PartialView(retVal);
        }

        
        [Route("DemoTextBox/{vmPath}")]
        public virtual ActionResult DemoTextBox(string vmPath, Models.TestGenerated.Demo.EmptyViewModel context)
        {
            var tryCast = Repository as IDemoRepository;
            var retVal = tryCast.GetEmptyViewModel(string.IsNullOrEmpty(vmPath) ? "DemoTextBoxView" : vmPath.Replace("-", "."), context);

            retVal.VmPath = vmPath == null ? "" : vmPath.Replace("-", ".");

            return PartialView(retVal);
        }

        
        /// <summary>
        /// Detail and Home follow the common steps with their own getters and the defaults
        /// DetailView and HomeView.
        /// </summary>
        [Route("Detail/{vmPath}")]
        public virtual ActionResult Detail(string vmPath, Models.TestGenerated.Demo.DetailViewModel context)
        {
            var tryCast = Repository as IDemoRepository;
            var retVal = tryCast.GetDetailViewModel(string.IsNullOrEmpty(vmPath) ? "DetailView" : vmPath.Replace("-", "."), context);
          
            retVal.VmPath = vmPath == null ? "" : vmPath.Replace("-", ".");

            return PartialView(retVal);
        }

        
        [Route("Home/{vmPath}")]
        public virtual ActionResult Home(string vmPath, Models.TestGenerated.Demo.HomeViewModel context)
        {
            var tryCast = Repository as IDemoRepository;
            var retVal = tryCast.GetHomeViewModel(string.IsNullOrEmpty(vmPath) ? "HomeView" : vmPath.Replace("-", "."), context);

            retVal.VmPath = vmPath == null ? "" : vmPath.Replace("-", ".");

            return PartialView(retVal);
        }
    }
}
