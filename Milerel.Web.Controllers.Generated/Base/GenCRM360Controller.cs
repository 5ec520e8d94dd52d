#region [Auto-generated file]

namespace Milerel.Web.Controllers.Generated.Base
{
	using Milerel.Web.Controllers.Core;
	using Milerel.Web.Models.Generated.CRM360;
	using Milerel.Web.Models.Generated.CRM360.Contexts;
	using Milerel.Web.Models.Shared;
	using Milerel.Web.Repositories.Generated.Interfaces;
	using System;
	using System.Web.Mvc;
	using ModuleContext = Milerel.Web.Models.Generated.CRM360.Contexts.ModuleContext;

    /// <summary>
    /// Authorize covers every action here, so none of them run for an anonymous request.
    /// </summary>
    [RoutePrefix("GenCRM360")]
	[Route("{action=index}")]
	[Authorize]
	/// <summary>
	/// Controller action methods for CRM360
	/// </summary>
	public class GenCRM360Controller : BaseGenController
	{
		/// <summary>
		/// Controller action method for HomeView including layout placeholders and view model instance
		/// </summary>
							[Route("Index")]
        public virtual ActionResult Index(ModuleContext contextData)
		{
			var repository = Repository as ICRM360Repository;
			var objVM = new MainViewModel();
			
			// Index fills only these two models. The home view is built with the flag true, a new
			// empty model and no loadMore value, and the search box is built with the flag false.
			objVM.HomeView = repository.GetHomeViewModel("HomeView", true, new HomeViewModel(), null);
			objVM.SearchBoxView = repository.GetSearchBoxViewModel("SearchBoxView", false);
			// The Index view is named explicitly, so renaming the action does not change which
			// view is rendered.
			return View("Index", objVM);
		}
		
		/// <summary>
		/// Controller action method for Home container with partial including layout placeholders and view model instance
		/// </summary>			
					[Route("Home")]
        public virtual ActionResult Home(string context, HomeViewModel contextData)
		{
			var repository = Repository as ICRM360Repository;
			// An empty context falls back to DetailView rather than the HomeView default used by
			// the tab actions, yet the Home partial is still rendered.
			var objVM = repository.GetHomeViewModel(string.IsNullOrEmpty(context) ? "DetailView" : context.Replace("-", "."), false, contextData, null);			
			return PartialView("Home", objVM);
		}
		
		/// <summary>
		/// Controller action method for DetailView including layout placeholders and view model instance
		/// </summary>	
					[Route("Detail")]
        public virtual ActionResult Detail(string context, ModuleContext contextData)
		{
		var repository = Repository as ICRM360Repository;
			// A supplied context has its hyphens turned into dots before the lookup, so
			// "Detail-View" names "Detail.View".
			var objVM = repository.GetDetailViewModel(string.IsNullOrEmpty(context) ? "DetailView" : context.Replace("-", "."), false, contextData);			
			return PartialView("Detail", objVM);			
		}
		
		/// <summary>
		/// Controller action method for ConstituentSummaryView including layout placeholders and view model instance
		/// </summary>	
					[Route("Summary")]
        public virtual ActionResult Summary(string context, ModuleContext contextData)
		{
			var repository = Repository as ICRM360Repository;
			var objVM = repository.GetConstituentSummaryViewModel(string.IsNullOrEmpty(context) ? "SummaryView" : context.Replace("-", "."), false, contextData);			
			return PartialView("Summary", objVM);			
		}
		
		/// <summary>
		/// Controller action method for ConstituentCreationView including layout placeholders and view model instance
		/// </summary>	
					[Route("CreateIndividualConstituent")]
        public virtual ActionResult CreateIndividualConstituent(string context, ModuleContext contextData)
		{
			var repository = Repository as ICRM360Repository;
			// The default name here is CreateIndividualConstituentView, which differs from the
			// action name.
			var objVM = repository.GetConstituentCreationViewModel(string.IsNullOrEmpty(context) ? "CreateIndividualConstituentView" : context.Replace("-", "."), false, contextData);			
			return PartialView("CreateIndividualConstituent", objVM);			
		}
		
		/// <summary>
		/// Controller action method for Overdue tab including layout placeholders and view model instance
		/// </summary>			
					[Route("OverdueItemsTab")]
        public virtual ActionResult OverdueItemsTab(string context, HomeViewModel contextData, string loadMore)
		{
			var repository = Repository as ICRM360Repository;
			// The three tab actions differ only in the partial they render. Each builds the home
			// model with the flag true and passes loadMore through unchanged, null included.
			var objVM = repository.GetHomeViewModel(string.IsNullOrEmpty(context) ? "HomeView" : context.Replace("-", "."), true, contextData, loadMore);			
			return PartialView("OverdueItemsTab", objVM);
		}
		
		/// <summary>
		/// Controller action method for Today tab including layout placeholders and view model instance
		/// </summary>			
					[Route("TodayItemsTab")]
        public virtual ActionResult TodayItemsTab(string context, HomeViewModel contextData, string loadMore)
		{
			var repository = Repository as ICRM360Repository;
			var objVM = repository.GetHomeViewModel(string.IsNullOrEmpty(context) ? "HomeView" : context.Replace("-", "."), true, contextData, loadMore);			
			return PartialView("TodayItemsTab", objVM);
		}
		
		/// <summary>
		/// Controller action method for Upcoming tab including layout placeholders and view model instance
		/// </summary>			
					[Route("UpcomingItemsTab")]
        public virtual ActionResult UpcomingItemsTab(string context, HomeViewModel contextData, string loadMore)
		{
			var repository = Repository as ICRM360Repository;
			var objVM = repository.GetHomeViewModel(string.IsNullOrEmpty(context) ? "HomeView" : context.Replace("-", "."), true, contextData, loadMore);			
			return PartialView("UpcomingItemsTab", objVM);
		}
		
		/// <summary>
		/// Controller action method for OrdersAndDonationsView including layout placeholders and view model instance
		/// </summary>	
					[Route("OrdersAndDonations")]
        public virtual ActionResult OrdersAndDonations(string context, OrdersAndDonationsViewModel contextData, string loadMore)
		{
			var repository = Repository as ICRM360Repository;
			// This is the only non-tab action that also forwards loadMore. It passes the flag as
			// false.
			var objVM = repository.GetOrdersAndDonationsViewModel(string.IsNullOrEmpty(context) ? "OrdersAndDonationsView" : context.Replace("-", "."), false, contextData, loadMore);			
			return PartialView("OrdersAndDonations", objVM);			
		}
		
		/// <summary>
		/// Controller action method for SummaryInvolvementView including layout placeholders and view model instance
		/// </summary>	
					[Route("SummaryInvolvement")]
        public virtual ActionResult SummaryInvolvement(string context, ModuleContext contextData)
		{
			var repository = Repository as ICRM360Repository;
			// The default is SummaryInvolvementView. The partial name is fixed, whatever context
			// selects.
			var objVM = repository.GetSummaryInvolvementViewModel(string.IsNullOrEmpty(context) ? "SummaryInvolvementView" : context.Replace("-", "."), false, contextData);			
			return PartialView("SummaryInvolvement", objVM);			
		}
		
		/// <summary>
		/// Controller action method for SummaryOverviewView including layout placeholders and view model instance
		/// </summary>	
					[Route("SummaryOverview")]
        public virtual ActionResult SummaryOverview(string context, ModuleContext contextData)
		{
			var repository = Repository as ICRM360Repository;
			// The default is SummaryOverviewView. The partial name is fixed, whatever context
			// selects.
			var objVM = repository.GetSummaryOverviewViewModel(string.IsNullOrEmpty(context) ? "SummaryOverviewView" : context.Replace("-", "."), false, contextData);			
			return PartialView("SummaryOverview", objVM);			
		}

		/// <summary>
		/// Controller action method for ContactTrackingActivity including layout placeholders and view model instance
		/// </summary>	
					[Route("ContactTrackingActivity/{context}")]
					[HttpPost]
					[OutputCache(NoStore = true, Duration = 0, VaryByParam = "*")]
		        public virtual ActionResult ContactTrackingActivity(string context, ModuleContext contextData)
		{
			var repository = Repository as ICRM360Repository;

			// This action accepts only POST and is never cached, because NoStore is set and the
			// duration is zero, so every submission reaches the repository.
			if (contextData != null)
			{
				contextData.MasterCustomerId = contextData.MasterCustomerId;
				contextData.SubCustomerId = contextData.SubCustomerId;
			}
			else
			{
				// When no context data binds, a new ModuleContext with no master customer id
				// and a sub customer id of 0 is used. This means the repository never receives a
				// null context.
				contextData = new ModuleContext();
				contextData.MasterCustomerId = null;
				contextData.SubCustomerId = 0;
			}

			// The context route segment falls back to ContactTrackingActivityView when empty.
			// Otherwise its hyphens become dots.
			var objVM = repository.GetContactTrackingActivityViewModels(string.IsNullOrEmpty(context) ? "ContactTrackingActivityView" : context.Replace("-", "."), false, contextData);
			return PartialView("ContactTrackingActivity", objVM);			
		}
		
	}
}
#endregion
