/*
 * Maps CRM360 URLs to calls on the controller's repository, cast to ICRM360Repository, and returns
 * full views, partial views, JSON, plain text or files. Most actions take a vmPath route segment
 * written with "-" in place of "." and convert it back before use, using a fixed default name when
 * it is empty. The individual-name edit and communication creation keep a request context in
 * session under the repository's session key plus the raw path, so a later request for the same
 * path sees it. Save actions end in one of three ways: the form again with errors, a responses
 * container for questions, or an empty or JSON result.
 */
using System;
using System.IO;
using System.Linq;
using System.Web;
using System.Web.Mvc;
using Milerel.Owin.Security.MixedAuth.FilterAttributes;
using Milerel.Owin.Security.MixedAuth;
using Milerel.Web.Common;
using Milerel.Web.Common.Models;
using Milerel.Web.Controllers.Core;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Generated.CRM360;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.Web.Repositories.Shared;
using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Repositories.Generated.InputParamType;
using Milerel.Web.Controllers.Generated.Base;
using ModuleContext = Milerel.Web.Models.Generated.CRM360.Contexts.ModuleContext;
using Utility = Milerel.Web.Models.Core.Utility;
namespace Milerel.Web.Controllers.Generated.Base
{
    /// <summary>
    /// Every action sits under the CRM360 prefix and requires an authenticated user. The
    /// class-level route sends a bare CRM360 URL to Index. Actions are virtual so a subclass can
    /// override them.
    /// </summary>
    [RoutePrefix("CRM360")]
    [Route("{action=index}")]
    [Authorize]
    public class CRM360Controller : BaseGenController
    {
        #region Actions
        [Route("Index")]
        [AuthorizedActionAttribute("Module", Milerel.Owin.Security.MixedAuth.PermissionType.Execute)]
        public virtual ActionResult Index(ModuleContext contextData)
        {
            // The cast gives null if the base controller's repository is not an ICRM360Repository.
            // This action, like several below, uses the result without checking.
            var repository = Repository as ICRM360Repository;
            
            // The full page starts with the home panel, built with persistState true, and the
            // search box, built without persisting.
            MainViewModel viewModel = new MainViewModel()
            {                    
                HomeView = repository.GetHomeViewModel("HomeView", true, new HomeViewModel(), null),
                SearchBoxView = repository.GetSearchBoxViewModel("SearchBoxView", false)
            };
            return View(viewModel);     
        }

        /// <summary>
        /// Method to a view with route parameters
        /// </summary>
        [Route("Detail/{MasterCustomerId}/{SubCustomerId:int}")]
        public virtual ActionResult DetailWithContext(string MasterCustomerId, int SubCustomerId)
        {
           
            // The int constraint on SubCustomerId lets this route share its "Detail" prefix with
            // Detail/{vmPath}. A URL such as Detail/000123/0 comes here, while a single segment
            // goes to the partial Detail action.
            var repository = Repository as ICRM360Repository;
            ModuleContext contextData = new ModuleContext();
            contextData.MasterCustomerId = MasterCustomerId;
            contextData.SubCustomerId = SubCustomerId; 
            // The Index view is rendered with the detail panel in place of the home panel, so a
            // link straight to a constituent opens the full page.
            MainViewModel viewModel = new MainViewModel();
            var detailVMPath = "DetailView";
            viewModel.DetailView = repository.GetDetailViewModel(detailVMPath, false, contextData);
            viewModel.SearchBoxView = repository.GetSearchBoxViewModel("SearchBoxView", false);        
           return View("Index", viewModel);
        }

        [AuthorizedActionAttribute("Home", Milerel.Owin.Security.MixedAuth.PermissionType.Execute)]
		
        [Route("Home/{vmPath}")]
        public virtual ActionResult Home(string vmPath, HomeViewModel contextData)
        {
            var repository = Repository as ICRM360Repository;
            
            // "CRM360-HomeView" becomes "CRM360.HomeView". An empty segment falls back to
            // "HomeView".
            var viewModel = repository.GetHomeViewModel(string.IsNullOrEmpty(vmPath) ? "HomeView" : vmPath.Replace("-", "."), true, contextData, null);

            return PartialView(viewModel);     
        }

        [Route("ContactTrackingOverviewOverdueItems/{vmPath}")]
        public virtual ActionResult ContactTrackingOverviewOverdueItems(string vmPath, HomeViewModel contextData, string loadMore)
        {
            var repository = Repository as ICRM360Repository;
            
            // The three contact tracking overview actions all rebuild the same persisted home view
            // model. They differ only in route and view name, and they pass loadMore through to
            // the repository.
            var viewModel = repository.GetHomeViewModel(string.IsNullOrEmpty(vmPath) ? "HomeView" : vmPath.Replace("-", "."), true, contextData, loadMore);

            return PartialView(viewModel);     
        }

        [Route("ContactTrackingOverviewTodayItems/{vmPath}")]
        public virtual ActionResult ContactTrackingOverviewTodayItems(string vmPath, HomeViewModel contextData, string loadMore)
        {
            var repository = Repository as ICRM360Repository;
            
            var viewModel = repository.GetHomeViewModel(string.IsNullOrEmpty(vmPath) ? "HomeView" : vmPath.Replace("-", "."), true, contextData, loadMore);

            return PartialView(viewModel);     
        }

        [Route("ContactTrackingOverviewUpcomingItems/{vmPath}")]
        public virtual ActionResult ContactTrackingOverviewUpcomingItems(string vmPath, HomeViewModel contextData, string loadMore)
        {
            var repository = Repository as ICRM360Repository;
            
            var viewModel = repository.GetHomeViewModel(string.IsNullOrEmpty(vmPath) ? "HomeView" : vmPath.Replace("-", "."), true, contextData, loadMore);

            return PartialView(viewModel);     
        }

        [AuthorizedActionAttribute("Detail", Milerel.Owin.Security.MixedAuth.PermissionType.Execute)]
		
        [Route("Detail/{vmPath}")]
        public virtual ActionResult Detail(string vmPath, ModuleContext contextData)
        {
            var repository = Repository as ICRM360Repository;
            
            // The detail model is built without persisting to session.
            var viewModel = repository.GetDetailViewModel(string.IsNullOrEmpty(vmPath) ? "DetailView" : vmPath.Replace("-", "."), false, contextData);

            return PartialView(viewModel);     
        }

        [Route("Summary/{vmPath}")]
        public virtual ActionResult ConstituentSummary(string vmPath, ModuleContext contextData)        
        {
            var repository = Repository as ICRM360Repository;
            // There is no default here, so vmPath must be present or Replace throws.
            var viewModel = repository.GetConstituentSummaryViewModel(vmPath.Replace("-", "."), false, contextData);

            return PartialView(viewModel);
        }

        [Route("Orders/{vmPath}")]
        public virtual ActionResult Orders(string vmPath, ModuleContext contextData)
        {
            var repository = Repository as ICRM360Repository;

            // Uses the same repository method as Detail. Only the default path and the rendered
            // view differ.
            var viewModel = repository.GetDetailViewModel(string.IsNullOrEmpty(vmPath) ? "OrdersView" : vmPath.Replace("-", "."), false, contextData);

            return PartialView(viewModel);
        }

        [Route("OrdersAndDonations/{vmPath}")]
        public virtual ActionResult OrdersAndDonations(string vmPath, OrdersAndDonationsViewModel contextData, string loadMore)
        {
            var repository = Repository as ICRM360Repository;

            // The orders and donations model is persisted and receives loadMore for paging.
            var viewModel = repository.GetOrdersAndDonationsViewModel(string.IsNullOrEmpty(vmPath) ? "OrdersAndDonationsView" : vmPath.Replace("-", "."), true, contextData, loadMore);

            return PartialView(viewModel);
        }

        [Route("ViewInvoice")]
        public virtual ActionResult ViewInvoice(string vmPath, ModuleContext contextData, string SelectedOrderLine, string InvoiceAckFormat)
        {
            var repository = Repository as ICRM360Repository;

            // The repository result is sent back as JSON rather than as a view.
            return Json(repository.GetInvoiceACKURL(SelectedOrderLine, InvoiceAckFormat));
        }

        [Route("ReadOnlyOrder/{vmPath}")]
        public virtual ActionResult ReadOnlyOrder(string vmPath, string ViewModelGuid, string OrderNumber, decimal OrderLineNumber)
        {
            var repository = Repository as ICRM360Repository;
            // The order is looked up by the view model GUID, order number and line number the
            // client posts, not by a module context.
            var viewModel = repository.GetOrderModel(string.IsNullOrEmpty(vmPath) ? "ReadOnlyOrderView" : vmPath.Replace("-", "."), ViewModelGuid, OrderNumber, OrderLineNumber);
            return PartialView(viewModel);
        }

        [Route("ConstituentCommunicationInfo/{vmPath}")]
        [HttpPost()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult ConstituentCommunicationInfo(string vmPath, ConstituentCommunicationInfoRequestContext contextData)
        {
            // Starts as an empty model, so the view still renders when the repository cast fails.
            var viewModel = new ConstituentCommunicationViewModel();
            var repository = Repository as ICRM360Repository;
            if (repository != null)
            {
                viewModel = repository.GetConstituentCommunicationViewModel(string.IsNullOrEmpty(vmPath) ? "ConstituentCommunicationInfoView" : vmPath.Replace("-", "."), false, contextData);
            }

            return PartialView("ConstituentCommunicationInfo", viewModel);
        }

        [Route("SummaryOverview/{vmPath}")]
        [HttpPost()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult SummaryOverview(string vmPath, ModuleContext contextData)
        {
            var repository = Repository as ICRM360Repository;
            // The view name is given explicitly because the action name and the partial view name
            // are passed through unchanged.
            return PartialView("SummaryOverview", repository.GetSummaryOverviewViewModel(string.IsNullOrEmpty(vmPath) ? "SummaryOverviewView" : vmPath.Replace("-", "."), false, contextData));
        }

        [Route("RefreshSummaryOverview/{vmPath}")]
        [HttpPost()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult RefreshSummaryOverview(string vmPath, ModuleContext contextData)
        {
            var repository = Repository as ICRM360Repository;
            // The repository refreshes the summary first and then returns its model. The result is
            // rendered with the ConstituentSummary view, not a view named after this action.
            var viewModel= repository.RefreshSummaryAndGetSummaryViewModel(string.IsNullOrEmpty(vmPath) ? "SummaryView" : vmPath.Replace("-", "."), false, contextData);
            return PartialView("ConstituentSummary", viewModel);
        }

        [Route("SummaryInvolvement/{vmPath}")]
        [HttpPost()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult SummaryInvolvement(string vmPath, ModuleContext contextData)
        {
            var repository = Repository as ICRM360Repository;
                        
            return PartialView("SummaryInvolvement", repository.GetSummaryInvolvementViewModel(string.IsNullOrEmpty(vmPath) ? "SummaryInvolvementView" : vmPath.Replace("-", "."), false, contextData));
        }

        [Route("SummaryFinancials/{vmPath}")]
        [HttpPost()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult SummaryFinancials(string vmPath, ModuleContext contextData)
        {
            var repository = Repository as ICRM360Repository;

            // Financials reuse the summary overview model under a different default path and view.
            return PartialView("SummaryFinancials", repository.GetSummaryOverviewViewModel(string.IsNullOrEmpty(vmPath) ? "SummaryFinancialsView" : vmPath.Replace("-", "."), false, contextData));
        }

        [Route("IndividualNameInfo/{vmPath}")]
        public virtual ActionResult IndividualNameInfo(string vmPath, ModuleContext contextData)
        {
            var repository = Repository as ICRM360Repository;

            // Only the read-only name view model is built here. The edit action below also loads
            // salutations, prefixes and suffixes.
            var viewModel = repository.GetIndividualNameInfoMainViewModel(string.IsNullOrEmpty(vmPath) ? "IndividualNameInfoView" : vmPath.Replace("-", "."), false, contextData);
            return PartialView(viewModel);
        }

        [Route("EditIndividualNameInfo/{vmPath}")]
        public virtual ActionResult EditIndividualNameInfo(string vmPath, ModuleContext contextData)
        {
            var viewModel = new IndividualNameInfoMainViewModel();
            var repository = Repository as ICRM360Repository;
            string message = string.Empty;
            string exceptionDetail = string.Empty;
            if (repository != null)
            {
                // The raw path, still dashed, is part of the key. The POST action rebuilds the
                // same key by turning the form's dotted VmPath back into dashes.
                string sessionKey = repository.SessionKey + "." + vmPath;
                var editIndividualNameInfoRequestDetails = State.Session.Get<ModuleContext>(sessionKey+ ".EditIndividualNameInfoRequestContext");
                // A request naming a constituent starts a new context: the name saved is his (a
                // sub customer id of 0 is not copied over an earlier one).
                if (editIndividualNameInfoRequestDetails == null || !string.IsNullOrEmpty(contextData.MasterCustomerId))
                {
                    editIndividualNameInfoRequestDetails = new ModuleContext();
                }
                
                // The incoming context is merged into the stored or fresh one. The repository
                // calls below still receive contextData itself.
                Utility.CopyValues<ModuleContext>(contextData, editIndividualNameInfoRequestDetails, false);

                viewModel.IndividualNameInfoViewModel = repository.GetIndividualNameInfoViewModel(string.IsNullOrEmpty(vmPath) ? "IndividualNameInfoEditView" : vmPath.Replace("-", "."), false, contextData);
                viewModel.ConstituentSalutationViewModels = repository.GetConstituentSalutationViewModels(string.IsNullOrEmpty(vmPath) ? "ConstituentSalutationView" : vmPath.Replace("-", "."), false, contextData);

                // vmPath is overwritten here, so the suffix lookup and VmPath below work on the
                // already dotted path. For "Detail-NameEdit", the three calls all get
                // "Detail.NameEdit".
                vmPath = string.IsNullOrEmpty(vmPath) ? "GetPrefixesView" : vmPath.Replace("-", ".");
                viewModel.Prefixes = repository.GetPrefixes(vmPath, false, contextData, out message);

                vmPath = string.IsNullOrEmpty(vmPath) ? "GetSuffixesView" : vmPath.Replace("-", ".");
                viewModel.Suffixes = repository.GetSuffixes(vmPath, false, contextData, out exceptionDetail);

                // The POST action uses this VmPath to find the session context. "Detail.NameEdit"
                // maps back to the key suffix "Detail-NameEdit" written on the next line.
                viewModel.VmPath = string.IsNullOrEmpty(vmPath) ? "EditIndividualNameInfoView" : vmPath.Replace("-", ".");

                // The context is stored after the view model is built, so a later save can find
                // which constituent the form belongs to.
                State.Session.Set<ModuleContext>(sessionKey+ ".EditIndividualNameInfoRequestContext", editIndividualNameInfoRequestDetails );
            }

            return PartialView("IndividualNameInfoEdit", viewModel);
        }

        [Route("EditIndividualNameInfo/{vmPath}")]
        [HttpPost()]
        public virtual ActionResult EditIndividualNameInfo(IndividualNameInfoMainViewModel model)
        {
            var repository = Repository as ICRM360Repository;
            // An invalid model is returned as it is, with no repository call.
            if (ModelState.IsValid)
            {
                // The constituent is the one the edit form was opened for (its request context,
                // kept under the form's path).
                var vmPath = (model.VmPath ?? string.Empty).Replace(".", "-");
                // A missing entry means the GET action was never run for this path in this
                // session. Saving without a constituent is refused.
                var editIndividualNameInfoRequestDetails = State.Session.Get<ModuleContext>(repository.SessionKey + "." + vmPath + ".EditIndividualNameInfoRequestContext");
                if (editIndividualNameInfoRequestDetails == null)
                {
                    ModelState.AddModelError(string.Empty, "Open the name for editing first.");
                    return PartialView("IndividualNameInfoEdit", model);
                }
                // Each message the save returns becomes a model-level error, so any message at all
                // stops the reload below.
                foreach (var message in repository.SaveIndividualNameInfo(model.VmPath, editIndividualNameInfoRequestDetails, model.IndividualNameInfoViewModel))
                {
                    ModelState.AddModelError(string.Empty, message);
                }
                if (ModelState.IsValid)
                {
                    // After a clean save the form is refreshed from the stored context, so it
                    // shows the values as now held.
                    model.IndividualNameInfoViewModel = repository.GetIndividualNameInfoViewModel(model.VmPath, false, editIndividualNameInfoRequestDetails);
                }
            }
            else
            {
                return PartialView("IndividualNameInfoEdit", model);
            }

            return PartialView("IndividualNameInfoEdit", model);
        }

        [Route("CompanyNameInfo/{vmPath}")]
        public virtual ActionResult CompanyNameInfo(string vmPath, ModuleContext contextData)
        {
            var repository = Repository as ICRM360Repository;

            var viewModel = new CompanyNameInfoMainViewModel();

            // The company name actions require vmPath. There is no default, and a missing segment
            // throws on Replace.
            viewModel.VmPath = vmPath.Replace("-", ".");

            viewModel.CompanyNameInfoViewModel = repository.GetCompanyNameInfoViewModel(vmPath.Replace("-", "."), false, contextData);

            viewModel.ConstituentAliasViewModels = repository.GetConstituentAliasViewModels(vmPath.Replace("-", "."), false, contextData);
            
            return PartialView("CompanyNameInfo", viewModel);
        }

        [Route("EditCompanyNameInfo/{vmPath}")]
        public virtual ActionResult EditCompanyNameInfo(string vmPath, ModuleContext contextData)
        {
            var repository = Repository as ICRM360Repository;
            var viewModel = new CompanyNameInfoMainViewModel();

            viewModel.VmPath = vmPath.Replace("-", ".");

            // Edit loads the same two models as the read-only action. Only the partial view
            // differs.
            viewModel.CompanyNameInfoViewModel = repository.GetCompanyNameInfoViewModel(vmPath.Replace("-", "."), false, contextData);

            viewModel.ConstituentAliasViewModels = repository.GetConstituentAliasViewModels(vmPath.Replace("-", "."), false, contextData);
            
            return PartialView("CompanyNameInfoEdit", viewModel);
        }

        [Route("ContactTrackingActivity/{vmPath}")]
        [HttpPost()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult ContactTrackingActivity(string vmPath, ModuleContext contextData)
        {
            var repository = Repository as ICRM360Repository;
            
            // When nothing is bound, an empty context is used instead: no master customer id and
            // sub customer id 0.
            if (contextData != null)
            {
                contextData.MasterCustomerId = contextData.MasterCustomerId;
                contextData.SubCustomerId = contextData.SubCustomerId;
            }                
            else
            {
                contextData = new ModuleContext();
                contextData.MasterCustomerId = null;
                contextData.SubCustomerId = 0;
            }
            
            return PartialView("ContactTrackingActivity", repository.GetContactTrackingActivityViewModels(string.IsNullOrEmpty(vmPath) ? "ContactTrackingActivityView" : vmPath.Replace("-", "."), false, contextData));
        }

        [AuthorizedActionAttribute("CreateIndividualConstituent", Milerel.Owin.Security.MixedAuth.PermissionType.View)]
		
        [Route("CreateIndividualConstituent/{vmPath}")]
        [HttpPost()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult CreateIndividualConstituent(string vmPath, ModuleContext contextData)
        {
            var repository = Repository as ICRM360Repository;
            // Individual and company creation share one repository method. They differ in the
            // default path and the authorization item they check.
            var viewModel = repository.GetConstituentCreationViewModel(string.IsNullOrEmpty(vmPath) ? "CreateIndividualConstituent" : vmPath.Replace("-", "."), false, contextData);

            return PartialView(viewModel);
        }

        [AuthorizedActionAttribute("CreateCompanyConstituent", Milerel.Owin.Security.MixedAuth.PermissionType.View)]
		
        [Route("CreateCompanyConstituent/{vmPath}")]
        [HttpPost()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult CreateCompanyConstituent(string vmPath, ModuleContext contextData)
        {
            var repository = Repository as ICRM360Repository;
            var viewModel = repository.GetConstituentCreationViewModel(string.IsNullOrEmpty(vmPath) ? "CreateCompanyConstituent" : vmPath.Replace("-", "."), false, contextData);

            return PartialView(viewModel);
        }

        [AuthorizedActionAttribute("CreateIndividualConstituent", Milerel.Owin.Security.MixedAuth.PermissionType.Execute)]
		
        [Route("CreateIndividualCommunication/{vmPath}")]
        [HttpPost()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult CreateIndividualCommunication(string vmPath, ModuleContext contextData)
        {
            var viewModel = new IndividualContactInformationViewModel();
            var repository = Repository as ICRM360Repository;
            if (repository != null)
            {
                // The key uses the raw, dashed vmPath, so repeated calls for one path reuse the
                // same stored context.
                var sessionKey = repository.SessionKey + "." + vmPath;
                var createIndividualConstituentRequestDetails = State.Session.Get<ModuleContext>(sessionKey + ".CreateIndividualCommunicationRequestContext");
                if (createIndividualConstituentRequestDetails == null)
                {
                    createIndividualConstituentRequestDetails = new ModuleContext();
                }
                
                Utility.CopyValues<ModuleContext>(contextData, createIndividualConstituentRequestDetails, false);
                // UserID and ORGUNITID come from the merged, stored context, while ORGID comes
                // from this request's contextData.
                viewModel.DefaultCountry = repository.GetDefaultCountry(createIndividualConstituentRequestDetails.UserID, contextData.ORGID, createIndividualConstituentRequestDetails.ORGUNITID);
                // The phone mask is built for the default country just found, so the country
                // lookup must run first.
                viewModel.DefaultCountryMask = repository.GetFormattedPhoneStructStr(new GetFormattedPhoneStructStrInputType
                {
                    MasterCustomerId = createIndividualConstituentRequestDetails.MasterCustomerId,
                    SubCustomerId = createIndividualConstituentRequestDetails.SubCustomerId,
                    ORGID = createIndividualConstituentRequestDetails.ORGID,
                    ORGUNITID = createIndividualConstituentRequestDetails.ORGUNITID,
                    PersistState = false,
                    UserID = createIndividualConstituentRequestDetails.UserID,
                    VMPath = string.IsNullOrEmpty(vmPath) ? "DefaultCountryView" : vmPath.Replace("-", "."),
                    CountryCode = viewModel.DefaultCountry
                });

                viewModel.VmPath = string.IsNullOrEmpty(vmPath) ? "CreateIndividualCommunicationView" : vmPath.Replace("-", ".");
                // The merged context is saved back for the next request on this path.
                State.Session.Set<ModuleContext>(sessionKey + ".CreateIndividualCommunicationRequestContext", createIndividualConstituentRequestDetails);
            }

            return PartialView("IndividualCommunicationMethods", viewModel);
        }

        [AuthorizedActionAttribute("ContactTracking", Milerel.Owin.Security.MixedAuth.PermissionType.Execute)]
		
        [Route("ConstituentContactTrackingList/{vmPath}")]
        public virtual ActionResult ConstituentContactTrackingList(string vmPath, ConstituentContactTrackingList context, string loadMore)
        {
            var repository = Repository as ICRM360Repository;
            // Builds the contact tracking list for the given context. loadMore is passed on for
            // paging.
            var viewModel =repository.GetConstituentContactTrackingListModel(string.IsNullOrEmpty(vmPath) ? "ConstituentContactTrackingListView" : vmPath.Replace("-", "."), context, loadMore);

            return PartialView(viewModel);
        }

        [AuthorizedActionAttribute("ContactTracking", Milerel.Owin.Security.MixedAuth.PermissionType.Execute)]
        [Route("ConstituentContactTrackingContainer/{vmPath}")]
        public virtual ActionResult ConstituentContactTrackingContainer(string vmPath, DetailViewModel context)
        {
            // No repository call: the container gets only its path, and the bound context is not
            // used.
            var viewModel = new DetailViewModel();
            viewModel.VmPath = string.IsNullOrEmpty(vmPath) ? "ConstituentContactTrackingContainer" : vmPath.Replace("-", ".");

            return PartialView(viewModel);
        }

        [AuthorizedActionAttribute("ContactTracking", Milerel.Owin.Security.MixedAuth.PermissionType.Execute)]
        [Route("ConstituentContactTrackingThread/{vmPath}")]
        public virtual ActionResult ConstituentContactTrackingThread(string vmPath, ConstituentContactTrackingThread context, string loadMore)
        {
            var repository = Repository as ICRM360Repository;
            // The thread is built from the bound thread context, with loadMore passed on for
            // paging.
            var viewModel = repository.GetConstituentContactTrackingThreadModel(string.IsNullOrEmpty(vmPath) ? "ConstituentContactTrackingThreadView" : vmPath.Replace("-", "."), context, loadMore);

            return PartialView(viewModel);
        }

        [AuthorizedActionAttribute("ContactTracking", Milerel.Owin.Security.MixedAuth.PermissionType.Execute)]
   
        [Route("ContactTrackingLoadMore/{vmPath}")]
        public virtual ActionResult ContactTrackingLoadMore(string vmPath, string ViewModelGuid)
        {
            ConstituentContactTrackingListViewModel viewModel = null;
            
            // Only the GUID is posted, so a context carrying just that GUID is enough for the
            // repository to find the list it continues.
            ConstituentContactTrackingListViewModel context = new ConstituentContactTrackingListViewModel()
            {
                ViewModelGuid = ViewModelGuid
            };

            var repository = Repository as ICRM360Repository;
            if (repository != null)
            {
                // vmPath is passed without turning dashes into dots, unlike most actions. The
                // model is persisted, and the final true marks this as a load-more request.
                viewModel = repository.GetConstituentContactTrackingListViewModel((string.IsNullOrEmpty(vmPath) ? "ConstituentContactTrackingListView" : vmPath), true, context , true);
            }

            return PartialView("ConstituentContactTrackingList", viewModel);
        }

        [AuthorizedActionAttribute("ContactTracking", Milerel.Owin.Security.MixedAuth.PermissionType.View)]
   
        [Route("AddNewConstituentContactTracking/{vmPath}")]
        public virtual ActionResult AddNewConstituentContactTracking(string vmPath, ConstituentCreateOrEditContactTrackingViewModel contextData)
        {
            ConstituentCreateOrEditContactTrackingViewModel viewModel = null;

            var repository = Repository as ICRM360Repository;
            if (repository != null)
            {
                // If the cast fails, viewModel stays null and the view gets no model.
                viewModel = repository.GetAddConstituentCreateOrEditContactTrackingViewModel((string.IsNullOrEmpty(vmPath) ? "AddNewConstituentContactTrackingView" : vmPath), true, contextData);
                viewModel.MaxRequestLength = GetMaxRequestLengthFromWebConfig();//Passing MaxRequestLength through ViewModel to page level
            }

            return PartialView("ConstituentCreateOrEditContactTracking", viewModel);
        }

        [AuthorizedActionAttribute("ContactTracking", Milerel.Owin.Security.MixedAuth.PermissionType.Modify)]
   
        [Route("EditConstituentContactTracking/{vmPath}")]
        public virtual ActionResult EditConstituentContactTracking(string vmPath, ConstituentCreateOrEditContactTrackingViewModel contextData)
        {
            ConstituentCreateOrEditContactTrackingViewModel viewModel = null;

            var repository = Repository as ICRM360Repository;
            if (repository != null)
            {
               // Edit and add share one view. They differ in the repository method, the default
               // path and the permission checked.
               viewModel =  repository.GetEditConstituentCreateOrEditContactTrackingViewModel((string.IsNullOrEmpty(vmPath) ? "EditConstituentContactTrackingView" : vmPath), true, contextData);
               viewModel.MaxRequestLength = GetMaxRequestLengthFromWebConfig();
            }

            return PartialView("ConstituentCreateOrEditContactTracking", viewModel);
        }

        [AuthorizedActionAttribute("ContactTracking", Milerel.Owin.Security.MixedAuth.PermissionType.Execute)]
   
        [Route("ReadOnlyConstituentContactTracking/{vmPath}")]
        public virtual ActionResult ReadOnlyConstituentContactTracking(string vmPath, ConstituentReadOnlyViewContactTrackingViewModel contextData)
        {
            ConstituentReadOnlyViewContactTrackingViewModel viewModel = null;

            var repository = Repository as ICRM360Repository;
            if (repository != null)
            {
                viewModel =  repository.GetReadOnlyConstituentContactTrackingViewModel((string.IsNullOrEmpty(vmPath) ? "ReadOnlyConstituentContactTrackingView" : vmPath), true, contextData);
                // A stored file name becomes a link to DownloadFile. Dots are sent as "|", so
                // "note.msg" travels as "note|msg", and DownloadFile turns it back.
                if(!string.IsNullOrEmpty(viewModel.EmailFileNameURL))
                {
                    viewModel.EmailFileNameURL = Url.Action("DownloadFile", new { customerActivityId = viewModel.ContactTrackingID,  fileName = viewModel.EmailFileNameURL.Replace(".", "|")});
                }
            }

            return PartialView("ConstituentReadOnlyViewContactTracking", viewModel);
        }

        [AuthorizedActionAttribute("ContactTracking", Milerel.Owin.Security.MixedAuth.PermissionType.Modify)]
   
        [Route("SaveContactTrackingFormAndRedirect/{vmPath}")]
        [HttpPost()]
        public virtual ActionResult SaveContactTrackingFormAndRedirect(string vmPath, ConstituentCreateOrEditContactTrackingViewModel contextData)
        {
            ConstituentCreateOrEditContactTrackingViewModel viewModel = null;

            var repository = Repository as ICRM360Repository;
            if (repository != null)
            {
                // The repository saves the form and returns the model used by both outcomes below.
                viewModel = repository.SaveConstituentCreateOrEditContactTrackingViewModel((string.IsNullOrEmpty(vmPath) ? "SaveContactTrackingFormAndRedirectView" : vmPath), true, contextData);
            }
            ActionResult result = null;
            // RedirectToChooser set to "GenericLookUpControl" opens the chooser with the lookup
            // model the save produced. Any other value, including null, shows the form again.
            switch (contextData.RedirectToChooser)
            {
                case "GenericLookUpControl":
                    result = PartialView("Chooser/GenericLookUpControl", viewModel.GenericLookUpViewModel);
                    break;
                default:
                    result = PartialView("ConstituentCreateOrEditContactTracking", viewModel);
                    break;
            }

            return result;
        }

        [Route("GetStaffEmail")]
        [HttpPost()]
        public virtual ActionResult GetStaffEmail(ModuleContext contextData, string staffUserId)
        {
            string staffEmail = null;
            var repository = Repository as ICRM360Repository;
            if (repository != null)
            {
                // The address found, or null when the repository cast fails, is sent as JSON.
                staffEmail = repository.GetStaffEmail(contextData, staffUserId);
            }

            return Json(staffEmail);
        }

        /// <summary>
        /// Request validation is off for this post, so fields containing markup are bound instead
        /// of rejected.
        /// </summary>
        [ValidateInput(false)]
        [AuthorizedActionAttribute("ContactTracking", Milerel.Owin.Security.MixedAuth.PermissionType.Modify)]
        
        [Route("UpdateConstituentContactTracking/{vmPath}")]
        [HttpPost()]
        public virtual ActionResult UpdateConstituentContactTracking(string vmPath, ConstituentCreateOrEditContactTrackingViewModel contextData)
        {
            ConstituentCreateOrEditContactTrackingViewModel viewModel = null;
            var repository = Repository as ICRM360Repository;
            if (repository != null)
            {
                // The returned model carries the validation issues, split into errors and
                // questions, that choose the response below.
                viewModel = repository.UpdateContactTrackingVMAndAPIObj((string.IsNullOrEmpty(vmPath) ? "UpdateConstituentContactTrackingView" : vmPath), true, contextData);
                if(viewModel.ErrorIssues.Any())//Any validation Error
                {
                    // Paths go back to dotted form before the form is shown again.
                    viewModel.VmPath = viewModel.VmPath.Replace("-", ".");
                    return PartialView("ConstituentCreateOrEditContactTracking", viewModel);
                }
                else if(viewModel.QuestionIssues.Any())//Any validation Question
                {
                    // For vmPath "Detail-CT" the container base is "Detail.CT.ResponsesContainer",
                    // with save event "Detail.CT.ResponsesContainer.SaveContactTracking". vmPath
                    // is used here without a default, so it must be present.
                    var responsesContainerBaseVmPath = vmPath.Replace("-", ".") + ".ResponsesContainer";
                    ResponsesContainerViewModel responsesContainerViewModel = new ResponsesContainerViewModel()
                    {
                       Issues = viewModel.Issues,
                       SaveEventName = responsesContainerBaseVmPath + ".SaveContactTracking",
                       CancelEventName = responsesContainerBaseVmPath + ".ShowEditContactTracking",
                       BusinessViewModelGuid=contextData.ViewModelGuid,
                       VmPath = vmPath.Replace("-", ".")
                    };

                    return PartialView("ValidationIssues/ResponsesContainer", responsesContainerViewModel);
                }
                else
                {
                    // With no issues, an empty response tells the client the update went through.
                    return new EmptyResult();
                }
            }
            // Reached only when the repository cast fails, with a null model.
            return PartialView("ConstituentCreateOrEditContactTracking", viewModel);
        }

        [AuthorizedActionAttribute("CreateIndividualConstituent", Milerel.Owin.Security.MixedAuth.PermissionType.View)]
		
        [Route("CreateIndividualNameAndAddress/{vmPath}")]
        [HttpGet()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult CreateIndividualNameAndAddress(string vmPath, ModuleContext contextData)
        {
            var repository = Repository as ICRM360Repository;
            // The converted path is also set on the model, so the form posts back the dotted name.
            vmPath = string.IsNullOrEmpty(vmPath) ? "CreateIndividualNameAndAddressView" : vmPath.Replace("-", ".");
            var viewModel = repository.GetIndividualNameAndAddressViewModel(vmPath, true, contextData);
            viewModel.VmPath = vmPath;
            return PartialView("CreateIndividualNameAndAddress", viewModel);
        }

        [Route("CustomerAddressPlaceHolder/{vmPath}")]
        [HttpGet()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult CustomerAddressPlaceHolder(string vmPath, ModuleContext contextData)
        {
            var repository = Repository as ICRM360Repository;
            vmPath = string.IsNullOrEmpty(vmPath) ? "CreateIndividualNameAndAddressView" : vmPath.Replace("-", ".");
            // The address placeholder is built from the persisted name-and-address state for this
            // path.
            var viewModel = repository.GetCustomerAddressPlaceHolder(vmPath, true, contextData);
            return PartialView("CustomerAddress/CustomerAddressPlaceHolder", viewModel);
        }

        [Route("PreserveIndividualNameAndAddress/{vmPath}")]
        [HttpPost()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult PreserveIndividualNameAndAddress(string vmPath, IndividualNameAndAddressViewModel viewModel)
        {
            var repository = Repository as ICRM360Repository;
            vmPath = string.IsNullOrEmpty(vmPath) ? "CreateIndividualNameAndAddressView" : vmPath.Replace("-", ".");
            // The posted form is handed to the repository, and the client gets an empty body.
            repository.PreserveIndividualNameAndAddressViewModel(vmPath, viewModel);
            return new EmptyResult();
        }

        [Route("CreateIndividualContactInformation/{vmPath}")]
        [HttpGet()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult CreateIndividualContactInformation(string vmPath, ModuleContext contextData)
        {
            var repository = Repository as ICRM360Repository;
            vmPath = string.IsNullOrEmpty(vmPath) ? "CreateIndividualContactInformationView" : vmPath.Replace("-", ".");
            var viewModel = repository.GetIndividualContactInformationViewModel(vmPath, true, contextData);

            viewModel.VmPath = vmPath;

            return PartialView("IndividualCommunicationMethods", viewModel);
        }

        [Route("PreserveIndividualContactInformation/{vmPath}")]
        [HttpPost()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult PreserveIndividualContactInformation(string vmPath, IndividualContactInformationViewModel viewModel)
        {
            var repository = Repository as ICRM360Repository;
            // The default path is the name-and-address one, not the contact information one used
            // by the GET action above.
            vmPath = string.IsNullOrEmpty(vmPath) ? "CreateIndividualNameAndAddressView" : vmPath.Replace("-", ".");
            repository.PreserveIndividualContactInformationViewModel(vmPath, viewModel);
            return new EmptyResult();
        }
        
        [Route("GetPhoneStructure/{vmPath}")]
        [HttpGet()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public ActionResult GetPhoneStructure(string vmPath, PhoneStructureContext context)
        {
            var repository = Repository as ICRM360Repository;
            // The structure string is returned as plain text, and vmPath is passed without
            // conversion.
            return Content(repository.GetFormattedPhoneStructStr(vmPath, context));
        }

        [Route("SaveIndividualAndRedirectToParentSearch/{vmPath}")]
        [HttpPost()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public ActionResult SaveIndividualAndRedirectToParentSearch(string vmPath, IndividualNameAndAddressViewModel viewModel)
        {
            var repository = Repository as ICRM360Repository;
            // vmPath is passed raw. The repository returns the lookup model that the chooser view
            // renders.
            var viewModelForLookUpControl = repository.PreserveIndividialConstituentAndRedirectToParentSearch(vmPath, viewModel);
            return PartialView("Chooser/GenericLookUpControl", viewModelForLookUpControl);
        }

        [Route("SaveIndividualNameAndAddress/{vmPath}")]
        [HttpPost()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult SaveIndividualNameAndAddress(string vmPath, IndividualNameAndAddressViewModel viewModel)
        {
            var repository = Repository as ICRM360Repository;
            vmPath = string.IsNullOrEmpty(vmPath) ? "CreateIndividualNameAndAddressView" : vmPath.Replace("-", ".");
            // The save returns the model with its issues. The branches below use ErrorIssues and
            // QuestionIssues from it.
            var response = repository.SaveConstituentNameAndAddressViewModel(vmPath, viewModel);
            if (response.ErrorIssues.Any())//Any validation Error
            {
                response.VmPath = response.VmPath.Replace("-", ".");
                return PartialView("CreateIndividualNameAndAddress", response);
            }
            else if (response.QuestionIssues.Any())//Any validation Question
            {
                var responsesContainerBaseVmPath = vmPath.Replace("-", ".") + ".ResponsesContainer";
                ResponsesContainerViewModel responsesContainerViewModel = new ResponsesContainerViewModel()
                {
                    Issues = response.Issues,
                    BusinessViewModelGuid = viewModel.ViewModelGuid,
                    VmPath=responsesContainerBaseVmPath
                };

                // The cast assumes the repository returns the same model type it was given. A
                // different type would throw here.
                var individualResponse = (IndividualNameAndAddressViewModel)response;
                // An explicit false means no communication record follows, so confirming saves and
                // closes. A null or true value goes on to contact information.
                if (individualResponse.IsCommunicationRecordToBeCreated.HasValue && !individualResponse.IsCommunicationRecordToBeCreated.Value)
                {
                    responsesContainerViewModel.SaveEventName = responsesContainerBaseVmPath + ".SaveAndCloseIndividualNameAndAddress";
                }
                else
                {
                    responsesContainerViewModel.SaveEventName = responsesContainerBaseVmPath + ".SaveAndOpenContactInformation";
                }
                responsesContainerViewModel.CancelEventName = responsesContainerBaseVmPath + ".RefreshCreateIndividualNameAndAddress";
                
                return PartialView("ValidationIssues/ResponsesContainer", responsesContainerViewModel);
            }
            else
            {
                bool closeFlag = false;
                // Only DetailsRefreshAndClose asks the client to close after refreshing. Any other
                // result type sends false.
                if (viewModel.ResultType == ResultType.DetailsRefreshAndClose)
                {
                    closeFlag = true;
                }
                // The parent ids come from the posted model, not the save response, and JsonVmPath
                // is always the literal "Json".
                return
                    Json(new
                    {
                        ParentMasterCustomerID = viewModel.MasterCustomerId,
                        ParentSubCustomerID = viewModel.SubCustomerId,
                        JsonVmPath = "Json",
                        RefreshAndClose = closeFlag
                    });
            }
        }

        [Route("SaveIndividualContactInformation/{vmPath}")]
        [HttpPost()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult SaveIndividualContactInformation(string vmPath, IndividualContactInformationViewModel viewModel)
        {
            var repository = Repository as ICRM360Repository;
            vmPath = string.IsNullOrEmpty(vmPath) ? "CreateIndividualContactInformationView" : vmPath.Replace("-", ".");
            var response = repository.SaveIndividualContactInformation(vmPath, viewModel);
            if (response.ErrorIssues.Any())//Any validation Error
            {
                response.VmPath = response.VmPath.Replace("-", ".");
                return PartialView("IndividualCommunicationMethods", response);
            }
            else if (response.QuestionIssues.Any())//Any validation Question
            {
                var responsesContainerBaseVmPath = vmPath.Replace("-", ".") + ".ResponsesContainer";

                // A new SharedRepository builds the responses container. Confirming re-posts the
                // save, and cancelling reopens the contact information editor.
                return PartialView("ValidationIssues/ResponsesContainer", new SharedRepository().GetResponsesContainerViewModel(responsesContainerBaseVmPath, responsesContainerBaseVmPath + ".SaveIndividualContactInformation", responsesContainerBaseVmPath + ".ShowEditContactInformationView", (BaseSharedViewModel)response));
            }
            else
            {
                return new EmptyResult();
            }
        }

        [Route("RefreshIndividualConstituentWithParentInfo/{vmPath}")]
        [HttpPost()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public ActionResult RefreshIndividualConstituentWithParentInfo(string vmPath, IndividualNameAndAddressViewModel viewModel)
        {
            var repository = Repository as ICRM360Repository;
            vmPath = string.IsNullOrEmpty(vmPath) ? "CreateIndividualNameAndAddressView" : vmPath.Replace("-", ".");
            // The repository fills the form from the chosen parent constituent.
            var model = repository.UpdateIndividualNameAndAddressViewModelWithParentConstituent(vmPath, viewModel);
            return PartialView("CreateIndividualNameAndAddress", model);
        }

        [Route("AddressesForIndividualConstituent/{vmPath}")]
        [HttpPost()]
        public ActionResult AddressesForIndividualConstituent(string vmPath, IndividualNameAndAddressViewModel viewModel)
        {
            var repository = Repository as ICRM360Repository;
            vmPath = string.IsNullOrEmpty(vmPath) ? "AddressesListView" : vmPath.Replace("-", ".");
            // The address list model is built from the posted form, and its VmPath is set to the
            // dotted path.
            var viewModelNew = repository.GetAddressDetails( vmPath, viewModel);
            viewModelNew.VmPath = vmPath;
            return PartialView("CustomerAddress/AddressListing", viewModelNew);
        }

        [Route("AddressesForCompanyConstituent/{vmPath}")]
        [HttpPost()]
        public ActionResult AddressesForCompanyConstituent(string vmPath, CompanyNameAndAddressViewModel viewModel)
        {
            var repository = Repository as ICRM360Repository;
            vmPath = string.IsNullOrEmpty(vmPath) ? "AddressesListView" : vmPath.Replace("-", ".");
            // Same as the individual version, but bound to the company form model.
            var viewModelNew = repository.GetAddressDetails(vmPath, viewModel);
            viewModelNew.VmPath = vmPath;
            return PartialView("CustomerAddress/AddressListing", viewModelNew);
        }

        [Route("ValidateAddress/{vmPath}")]
        [HttpGet()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public ActionResult ValidateAddress(string vmPath, ModuleContext searchContext)
        {
            var repository = Repository as ICRM360Repository;
            vmPath = string.IsNullOrEmpty(vmPath) ? "AddressesListView" : vmPath.Replace("-", ".");
            // No repository call: the view gets an empty validation model with only its path.
            var viewModel = new AddressValidationViewModel();
            viewModel.VmPath = vmPath;
            return PartialView("AddressValidation", viewModel);
        }

         [Route("DownloadFile/{customerActivityId}/{fileName}")]
        public FileResult DownloadFile(string customerActivityId, string fileName)
        {
            var repository = Repository as ICRM360Repository;
            if (repository != null)
            {
                // This reverses the "|" encoding applied by ReadOnlyConstituentContactTracking, so
                // "report|pdf" becomes "report.pdf".
                var name = fileName == null ? null : fileName.Replace("|", ".");
                // The name must be a bare file name. Empty, ".", "..", anything with a directory
                // part, such as "dir\report.pdf", or invalid file name characters all return null,
                // which MVC sends as an empty response.
                if (string.IsNullOrEmpty(name) || name == "." || name == ".." || name != Path.GetFileName(name) || name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0)
                {
                    return null;
                }
                // The bytes are sent as a generic binary download under the checked name.
                return File(repository.DownloadFile(name, customerActivityId), "application/octet-stream", name);
            }
            return null;
        }
 

        [AuthorizedActionAttribute("ContactTracking", Milerel.Owin.Security.MixedAuth.PermissionType.View)]
		
        [Route("CreateFollowUpContactTracking/{vmPath}")]
        public virtual ActionResult CreateFollowUpContactTracking(string vmPath, ConstituentCreateOrEditContactTrackingViewModel contextData)
        {
            ConstituentCreateOrEditContactTrackingViewModel viewModel = null;

            var repository = Repository as ICRM360Repository;
            if (repository != null)
            {
                // The follow-up form starts from the posted contact tracking model and shares the
                // create/edit view.
                viewModel = repository.CreateFollowUpContactTracking((string.IsNullOrEmpty(vmPath) ? "CreateFollowUpContactTrackingView" : vmPath), true, contextData);
                viewModel.MaxRequestLength = GetMaxRequestLengthFromWebConfig();//Passing MaxRequestLength through ViewModel to page level
            }

            return PartialView("ConstituentCreateOrEditContactTracking", viewModel);
        }

        [AuthorizedActionAttribute("ContactTracking", Milerel.Owin.Security.MixedAuth.PermissionType.Modify)]
		
        [Route("MarkAsComplete/{vmPath}")]
        [HttpPost()]
        public virtual ActionResult MarkAsComplete(string vmPath, ConstituentContactTrackingList contextData, int ContactTrackingID)
        {
            ConstituentContactTrackingList viewModel = null;
            var repository = Repository as ICRM360Repository;
            if (repository != null)
            {
                // The item is marked complete first, so the list rebuilt next reflects it. A null
                // loadMore means no extra page is requested.
                repository.MarkConstituentContactTrackingAsComplete(contextData, ContactTrackingID);
                viewModel = repository.GetConstituentContactTrackingListModel((string.IsNullOrEmpty(vmPath) ? "ConstituentContactTrackingListView" : vmPath), contextData, null);
            }

            return PartialView("ConstituentContactTrackingList", viewModel);
        }

        [AuthorizedActionAttribute("ContactTracking", Milerel.Owin.Security.MixedAuth.PermissionType.Modify)]
		
        [Route("MarkAsCompleteFromThreaded/{vmPath}")]
        [HttpPost()]
        public virtual ActionResult MarkAsCompleteFromThreaded(string vmPath, ConstituentContactTrackingThread contextData, int ContactTrackingIDToComplete)
        {
            ConstituentContactTrackingThread viewModel = null;
            var repository = Repository as ICRM360Repository;
            if (repository != null)
            {
                // The repository returns an id. It becomes the thread's ContactTrackingId only
                // when the posted context has none, so the reload still has a thread to show.
                long newContactTrackingId = repository.MarkConstituentContactTrackingAsComplete(contextData, ContactTrackingIDToComplete);
                if(string.IsNullOrEmpty(contextData.ContactTrackingId))
                    contextData.ContactTrackingId = newContactTrackingId.ToString();//return new ContactTrackingId go View model in APIdirect
                viewModel = repository.GetConstituentContactTrackingThreadModel((string.IsNullOrEmpty(vmPath) ? "ConstituentContactTrackingThreadView" : vmPath.Replace("-", ".")), contextData, null);
            }

            return PartialView("ConstituentContactTrackingThread", viewModel);
        }

        [AuthorizedActionAttribute("ContactTracking", Milerel.Owin.Security.MixedAuth.PermissionType.Delete)]
		
        [Route("DeleteConstituentContactTracking/{vmPath}")]
        [HttpPost()]
        public virtual ActionResult DeleteConstituentContactTracking(string vmPath, ModuleContext contextData, int ContactTrackingID)
        {
            ConstituentContactTrackingList viewModel = new ConstituentContactTrackingList();
            var repository = Repository as ICRM360Repository;
            if (repository != null)
            {
                // The raw vmPath, or the list default, goes to the delete call. The list reload
                // below uses the dotted form.
                long Comid = repository.DeleteConstituentContactTracking(contextData, ContactTrackingID, (string.IsNullOrEmpty(vmPath) ? "ConstituentContactTrackingListView" : vmPath));
                // A fresh list model carries over only the GUID and any issues the delete left on
                // contextData before the list is rebuilt.
                viewModel.ViewModelGuid = contextData.ViewModelGuid;
                viewModel.Issues = contextData.Issues;
                viewModel = repository.GetConstituentContactTrackingListModel((string.IsNullOrEmpty(vmPath) ? "ConstituentContactTrackingListView" : vmPath.Replace("-", ".")), viewModel, null);
            }

            return PartialView("ConstituentContactTrackingList", viewModel);
        }

        [AuthorizedActionAttribute("ContactTracking", Milerel.Owin.Security.MixedAuth.PermissionType.Delete)]
		
        [Route("DeleteConstituentContactTrackingFromThreaded/{vmPath}")]
        [HttpPost()]
        public virtual ActionResult DeleteConstituentContactTrackingFromThreaded(string vmPath, ModuleContext contextData, int ContactTrackingID)
        {
            ConstituentContactTrackingThread viewModel = new ConstituentContactTrackingThread();
            var repository = Repository as ICRM360Repository;
            if (repository != null)
            {
                // The id returned by the delete is used below when the fresh thread model has no
                // ContactTrackingId.
                long Comid = repository.DeleteConstituentContactTracking(contextData, ContactTrackingID, (string.IsNullOrEmpty(vmPath) ? "ConstituentContactTrackingListView" : vmPath));
                viewModel.ViewModelGuid = contextData.ViewModelGuid;
                viewModel.Issues = contextData.Issues;
                if (string.IsNullOrEmpty(viewModel.ContactTrackingId))
                    viewModel.ContactTrackingId = Comid.ToString();//return new ContactTrackingId go View model in APIdirect
                // The thread is rebuilt from the fresh model, so only the GUID, the issues and the
                // id set above carry over.
                viewModel = repository.GetConstituentContactTrackingThreadModel((string.IsNullOrEmpty(vmPath) ? "ConstituentContactTrackingThreadView" : vmPath.Replace("-", ".")), viewModel, null);
            }

            return PartialView("ConstituentContactTrackingThread", viewModel);
        }

        [AuthorizedActionAttribute("CreateCompanyConstituent", Milerel.Owin.Security.MixedAuth.PermissionType.Execute)]
		
		[Route("CreateCompanyNameAndAddress/{vmPath}")]
        [HttpGet()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult CreateCompanyNameAndAddress(string vmPath, ModuleContext contextData)
        {
            var repository = Repository as ICRM360Repository;
            // The company form is built persisted, and the dotted path is set on it so posts
            // return to the same state.
            vmPath = string.IsNullOrEmpty(vmPath) ? "CreateIndividualNameAndAddressView" : vmPath.Replace("-", ".");
            var viewModel = repository.GetCompanyNameAndAddressViewModel(vmPath, true, contextData);
            viewModel.VmPath = vmPath;
            return PartialView("CreateCompanyNameAndAddress", viewModel);
        }
        
        [Route("RefreshToHome")]
        public virtual ActionResult RefreshToHome(HomeViewModel contextData)
        {
            var repository = Repository as ICRM360Repository;
            // The home model is rebuilt without persisting to session and rendered as the Home
            // partial.
            return PartialView("Home", repository.GetHomeViewModel("HomeView", false, contextData, null));     
        }

        [Route("RefreshCompanyConstituentWithParentInfo/{vmPath}")]
        [HttpPost()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public ActionResult RefreshCompanyConstituentWithParentInfo(string vmPath, CompanyNameAndAddressViewModel viewModel)
        {
            var repository = Repository as ICRM360Repository;
            vmPath = string.IsNullOrEmpty(vmPath) ? "CreateIndividualNameAndAddressView" : vmPath.Replace("-", ".");
            // The company form is filled from the chosen parent constituent.
            var model = repository.UpdateCompanyNameAndAddressViewModelWithParentConstituent(vmPath, viewModel);
            return PartialView("CreateCompanyNameAndAddress", model);
        }

        [Route("SaveCompanyNameAndAddress/{vmPath}")]
        [HttpPost()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public virtual ActionResult SaveCompanyNameAndAddress(string vmPath, CompanyNameAndAddressViewModel viewModel)
        {
            var repository = Repository as ICRM360Repository;
            vmPath = string.IsNullOrEmpty(vmPath) ? "CreateCompanyNameAndAddressView" : vmPath.Replace("-", ".");
            // Shares the save method with the individual form. The outcomes below mirror
            // SaveIndividualNameAndAddress, with company event names.
            var response = repository.SaveConstituentNameAndAddressViewModel(vmPath, viewModel);
            if (response.ErrorIssues.Any())//Any validation Error
            {
                response.VmPath = response.VmPath.Replace("-", ".");
                return PartialView("CreateCompanyNameAndAddress", response);
            }
            else if (response.QuestionIssues.Any())//Any validation Question
            {
                var responsesContainerBaseVmPath = vmPath.Replace("-", ".") + ".ResponsesContainer";
                ResponsesContainerViewModel responsesContainerViewModel = new ResponsesContainerViewModel()
                {
                    Issues = response.Issues,
                    BusinessViewModelGuid = viewModel.ViewModelGuid,
                    VmPath=responsesContainerBaseVmPath
                };

                // The cast assumes the repository hands back the company model it was given.
                var companyResponse = (CompanyNameAndAddressViewModel)response;
                // An explicit false saves and closes. A null or true value opens contact
                // information next.
                if (companyResponse.IsCommunicationRecordToBeCreated.HasValue && !companyResponse.IsCommunicationRecordToBeCreated.Value)
                {
                    responsesContainerViewModel.SaveEventName = responsesContainerBaseVmPath + ".SaveAndCloseCompanyNameAndAddress";
                }
                else
                {
                    responsesContainerViewModel.SaveEventName = responsesContainerBaseVmPath + ".SaveAndOpenContactInformation";
                }
                responsesContainerViewModel.CancelEventName = responsesContainerBaseVmPath + ".RefreshCreateCompanyNameAndAddress";
  
                return PartialView("ValidationIssues/ResponsesContainer", responsesContainerViewModel);
            }
            else
            {
                bool closeFlag = false;
                // RefreshAndClose is true only for DetailsRefreshAndClose.
                if (viewModel.ResultType == ResultType.DetailsRefreshAndClose)
                {
                    closeFlag = true;
                }
                return
                    Json(new
                    {
                        ParentMasterCustomerID = viewModel.MasterCustomerId,
                        ParentSubCustomerID = viewModel.SubCustomerId,
                        JsonVmPath = "Json",
                        RefreshAndClose=closeFlag
                    });
            }
        }

        [Route("SaveCompanyAndRedirectToParentSearch/{vmPath}")]
        [HttpPost()]
        [OutputCacheAttribute(NoStore = true, Duration = 0, VaryByParam = "*")]
        public ActionResult SaveCompanyAndRedirectToParentSearch(string vmPath, CompanyNameAndAddressViewModel viewModel)
        {
            var repository = Repository as ICRM360Repository;
            // Unlike the individual version, this calls
            // PreserveConstituentAndRedirectToParentSearch, and vmPath is passed raw.
            var viewModelForLookUpControl = repository.PreserveConstituentAndRedirectToParentSearch(vmPath, viewModel);
            return PartialView("Chooser/GenericLookUpControl", viewModelForLookUpControl);
        }

        [Route("RefreshCompanyConstituentOnAddressTypeChange/{vmPath}")]
        [HttpPost()]
        public ActionResult RefreshCompanyConstituentOnAddressTypeChange(string vmPath, CompanyNameAndAddressViewModel viewModel)
        {
            var repository = Repository as ICRM360Repository;
            // vmPath goes to the repository raw, and the returned model's VmPath is left as the
            // repository set it.
            var model = repository.UpdateCompanyConstituentOnAddressTypeChange(vmPath, viewModel);
            return PartialView("CreateCompanyNameAndAddress", model);
        }

        [Route("RefreshIndividualConstituentOnAddressTypeChange/{vmPath}")]
        [HttpPost()]
        public ActionResult RefreshIndividualConstituentOnAddressTypeChange(string vmPath, IndividualNameAndAddressViewModel viewModel)
        {
            var repository = Repository as ICRM360Repository;
            // Same as the company version: raw vmPath, and VmPath is not reset.
            var model = repository.UpdateIndividualConstituentOnAddressTypeChange(vmPath, viewModel);
            return PartialView("CreateIndividualNameAndAddress", model);
        }

        [Route("RefreshCompanyConstituentOnAddressCountryChange/{vmPath}")]
        [HttpPost()]
        public ActionResult RefreshCompanyConstituentOnAddressCountryChange(string vmPath, CompanyNameAndAddressViewModel viewModel)
        {
            var repository = Repository as ICRM360Repository;
            // Unlike the address type handlers, the path is converted and written onto the
            // returned model.
            vmPath = string.IsNullOrEmpty(vmPath) ? "CreateCompanyNameAndAddressView" : vmPath.Replace("-", ".");
            var model = repository.UpdateCompanyConstituentOnAddressCountryChange(vmPath, viewModel);
            model.VmPath = vmPath;
            return PartialView("CreateCompanyNameAndAddress", model);
        }

        [Route("RefreshIndividualConstituentOnAddressCountryChange/{vmPath}")]
        [HttpPost()]
        public ActionResult RefreshIndividualConstituentOnAddressCountryChange(string vmPath, IndividualNameAndAddressViewModel viewModel)
        {
            var repository = Repository as ICRM360Repository;
            vmPath = string.IsNullOrEmpty(vmPath) ? "CreateNameAndAddressView" : vmPath.Replace("-", ".");
            var model = repository.UpdateIndividualConstituentOnAddressCountryChange(vmPath, viewModel);
            model.VmPath = vmPath;
            return PartialView("CreateIndividualNameAndAddress", model);
        }

        [Route("RefreshIndividualConstituentWithLinkedAddress/{vmPath}")]
        [HttpPost()]
        public ActionResult RefreshIndividualConstituentWithLinkedAddress(string vmPath, IndividualNameAndAddressViewModel viewModel)
        {
            var repository = Repository as ICRM360Repository;
            vmPath = string.IsNullOrEmpty(vmPath) ? "CreateNameAndAddressView" : vmPath.Replace("-", ".");
            // Uses the same parent-constituent update as
            // RefreshIndividualConstituentWithParentInfo, but sets the dotted path on the result.
            var model = repository.UpdateIndividualNameAndAddressViewModelWithParentConstituent(vmPath, viewModel);
            model.VmPath = vmPath;
            return PartialView("CreateIndividualNameAndAddress", model);
        }

        [Route("RefreshCompanyConstituentWithLinkedAddress/{vmPath}")]
        [HttpPost()]
        public ActionResult RefreshCompanyConstituentWithLinkedAddress(string vmPath, CompanyNameAndAddressViewModel viewModel)
        {
            var repository = Repository as ICRM360Repository;
            vmPath = string.IsNullOrEmpty(vmPath) ? "CreateCompanyNameAndAddressView" : vmPath.Replace("-", ".");
            // Uses the company parent-constituent update and sets the dotted path on the result.
            var model = repository.UpdateCompanyNameAndAddressViewModelWithParentConstituent(vmPath, viewModel);
            model.VmPath = vmPath;
            return PartialView("CreateCompanyNameAndAddress", model);
        }

        [Route("IndividualParentAddressLinkChanged/{vmPath}")]
        [HttpPost()]
        public ActionResult IndividualParentAddressLinkChanged(string vmPath, IndividualNameAndAddressViewModel viewModel)
        {
            var repository = Repository as ICRM360Repository;
            vmPath = string.IsNullOrEmpty(vmPath) ? "CreateNameAndAddressView" : vmPath.Replace("-", ".");
            // The repository reworks the form after the parent-address link changes, and the
            // dotted path is set on the result.
            var model = repository.IndividualParentAddressLinkChanged(vmPath, viewModel);
            model.VmPath = vmPath;
            return PartialView("CreateIndividualNameAndAddress", model);
        }

        [Route("CompanyParentAddressLinkChanged/{vmPath}")]
        [HttpPost()]
        public ActionResult CompanyParentAddressLinkChanged(string vmPath, CompanyNameAndAddressViewModel viewModel)
        {
            var repository = Repository as ICRM360Repository;
            vmPath = string.IsNullOrEmpty(vmPath) ? "CreateCompanyNameAndAddressView" : vmPath.Replace("-", ".");
            var model = repository.CompanyParentAddressLinkChanged(vmPath, viewModel);
            model.VmPath = vmPath;
            return PartialView("CreateCompanyNameAndAddress", model);
        }

        [AuthorizedActionAttribute("IndividualProfileInfo", Milerel.Owin.Security.MixedAuth.PermissionType.Execute)]
        [Route("IndividualProfileInfo/{vmPath}")]
        public virtual ActionResult IndividualProfileInfo(string vmPath, ModuleContext contextData)
        {
            // No repository call: the view gets only the path and the two customer ids copied from
            // the bound context.
            var viewModel = new ProfileInfoViewModel();
            viewModel.VmPath = string.IsNullOrEmpty(vmPath) ? "IndividualProfileInfoView" : vmPath.Replace("-", ".");
            (viewModel as ModuleContext).MasterCustomerId = (contextData as ModuleContext).MasterCustomerId;
            (viewModel as ModuleContext).SubCustomerId = (contextData as ModuleContext).SubCustomerId;

            return PartialView(viewModel);
        }

        [Route("CompanyProfileInfo/{vmPath}")]
        public virtual ActionResult CompanyProfileInfo(string vmPath, ModuleContext contextData)
        {
            // Same as IndividualProfileInfo, with a company default path and no authorization
            // attribute.
            var viewModel = new ProfileInfoViewModel();
            viewModel.VmPath = string.IsNullOrEmpty(vmPath) ? "CompanyProfileInfoView" : vmPath.Replace("-", ".");
            (viewModel as ModuleContext).MasterCustomerId = (contextData as ModuleContext).MasterCustomerId;
            (viewModel as ModuleContext).SubCustomerId = (contextData as ModuleContext).SubCustomerId;

            return PartialView(viewModel);
        }

        [Route("CustomerDemographicsOverview/{vmPath}")]
        public virtual ActionResult CustomerDemographicsOverview(string vmPath, ModuleContext contextData)
        {
            // No repository call. Only the path and the customer ids reach the view.
            var viewModel = new CustomerDemographicsOverviewViewModel();
            viewModel.VmPath = string.IsNullOrEmpty(vmPath) ? "CustomerDemographicsOverview" : vmPath.Replace("-", ".");
            (viewModel as ModuleContext).MasterCustomerId = (contextData as ModuleContext).MasterCustomerId;
            (viewModel as ModuleContext).SubCustomerId = (contextData as ModuleContext).SubCustomerId;

            return PartialView(viewModel);
        }

        [Route("CompanyDemographicsOverview/{vmPath}")]
        public virtual ActionResult CompanyDemographicsOverview(string vmPath, ModuleContext contextData)
        {
            var viewModel = new CustomerDemographicsOverviewViewModel();
            viewModel.VmPath = string.IsNullOrEmpty(vmPath) ? "CompanyDemographicsOverview" : vmPath.Replace("-", ".");
            (viewModel as ModuleContext).MasterCustomerId = (contextData as ModuleContext).MasterCustomerId;
            (viewModel as ModuleContext).SubCustomerId = (contextData as ModuleContext).SubCustomerId;

            return PartialView(viewModel);
        }

        /// <summary>
        /// Get Speaking Engagements View
        /// </summary>        
        [Route("SpeakingEngagements/{vmPath}")]
        public virtual ActionResult SpeakingEngagements(string vmPath, ModuleContext contextData)
        {
            var repository = Repository as ICRM360Repository;
            vmPath = string.IsNullOrEmpty(vmPath) ? "SpeakingEngagementsView" : vmPath.Replace("-", ".");
            // The engagements model is persisted in session under the converted path, which is
            // then set on the model.
            var viewModel = repository.GetSpeakingEngagementViewModel(vmPath, true, contextData);
            viewModel.VmPath = vmPath;
            return PartialView(viewModel);
        }       

        [Route("AbstractsSubmissions/{vmPath}")]
        public virtual ActionResult AbstractsSubmissions(string vmPath, ModuleContext contextData)
        {
            // No repository call: the view gets only the path and the customer ids.
            var viewModel = new AbstractsSubmissionsViewModel();
            viewModel.VmPath = string.IsNullOrEmpty(vmPath) ? "AbstractsSubmissionssView" : vmPath.Replace("-", ".");
            viewModel.MasterCustomerId = contextData.MasterCustomerId;
            viewModel.SubCustomerId = contextData.SubCustomerId;

            return PartialView(viewModel);
        }

        [Route("GetConstituentDeliveryMethodList")]
        [HttpPost()]
        public ActionResult GetConstituentDeliveryMethodList(ConstituentOptinViewModel viewModel)
        {
            var repository = Repository as ICRM360Repository;
            // The delivery methods for the posted opt-in model are returned as JSON.
            var deliveryMethodsList = repository.GetDeliveryMethods(viewModel);
            return Json(deliveryMethodsList);
           
        }

        /// <summary>
        /// Container EFT View
        /// </summary>        
        [Route("EFTContainer/{context}")]
        public virtual ActionResult EFTContainer(string context, ModuleContext contextData)
        {
            var viewModel = new ModuleContext();
            // The route segment is named context here, but it is used as the view path in the same
            // way vmPath is elsewhere.
            viewModel.VmPath = string.IsNullOrEmpty(context) ? "EFTContainerView" : context.Replace("-", ".");

            return PartialView(viewModel);
        }

        [Route("GetBillToCustomer/{vmPath}")]
        [HttpPost()]
        public ActionResult GetBillToCustomer(ModuleContext contextData)
        {
            BillToViewModel viewModel = null;
            var repository = Repository as ICRM360Repository;
            if (repository != null)
            {
                // The bill-to data for the bound context is returned as JSON. It is null when the
                // repository cast fails.
                viewModel = repository.GetBillToCustomer(contextData);
            }
            return Json(viewModel);
        }

        /// <summary>
        /// Get Join Information Overview View
        /// </summary>        
        [Route("JoinInformationOverview/{vmPath}")]
        public virtual ActionResult JoinInformationOverview(string vmPath, ModuleContext contextData)
        {
            // No repository call: the view gets only the path and the customer ids.
            var viewModel = new JoinInformationOverviewViewModel();
            viewModel.VmPath = string.IsNullOrEmpty(vmPath) ? "JoinInformationOverview" : vmPath.Replace("-", ".");
            viewModel.MasterCustomerId = contextData.MasterCustomerId;
            viewModel.SubCustomerId = contextData.SubCustomerId;

            return PartialView(viewModel);
        }

        #endregion
    }
}
