#region [Auto-generated file]

namespace Milerel.Web.Controllers.Generated.Base
{
	using Milerel.Web.Controllers.Core;
	using Milerel.Web.Models.Shared;
	using Milerel.Web.Repositories.Generated.Interfaces;
	using System;
	using System.Web.Mvc;
	using Milerel.Web.Models.Generated.DemoNavigation;

	/// <summary>
	/// Every action is reached under the DemoNavigation prefix, and an empty action segment falls
	/// back to Index.
	/// </summary>
	[RoutePrefix("DemoNavigation")]
    [Route("{action=index}")]
	/// <summary>
	/// Controller action methods for DemoNavigation
	/// </summary>
	public class DemoNavigationController : BaseGenController
	{
		/// <summary>
		/// Controller action method for DemoNavigationView including layout placeholders and view model instance
		/// </summary>
					[Route("Index")]
        public virtual ActionResult Index(string vmPath, MainViewModel context)
		{
			var repository = Repository as IDemoNavigationRepository;
			var objVM = new MainViewModel();
			
			// Index always renders a full view with a fresh model, so the context argument never
			// reaches it.
			return View(objVM);
		}
		
		/// <summary>
		/// Controller action method for HomeView including layout placeholders and view model instance
		/// </summary>	
					[Route("Home/{context}")]
        public virtual ActionResult Home(string vmPath, HomeModel context)
		{
			var repository = Repository as IDemoNavigationRepository;
			// Hyphens in vmPath become dots before the lookup, so "Home-View" names "Home.View". A
			// null or empty path uses HomeView.
			var objVM = repository.GetHomeModel(string.IsNullOrEmpty(vmPath) ? "HomeView" : vmPath.Replace("-", "."), context);			
			// Only a partial view is returned, so the response carries no layout.
			return PartialView(objVM);			
		}
		
		/// <summary>
		/// Controller action method for DetailView including layout placeholders and view model instance
		/// </summary>	
					[Route("Detail/{context}")]
        public virtual ActionResult Detail(string vmPath, DetailModel context)
		{
			var repository = Repository as IDemoNavigationRepository;
			// The same path rule applies here, with DetailView as the default when vmPath is null
			// or empty.
			var objVM = repository.GetDetailModel(string.IsNullOrEmpty(vmPath) ? "DetailView" : vmPath.Replace("-", "."), context);			
			return PartialView(objVM);			
		}
		
		/// <summary>
		/// Controller action method for SummaryView including layout placeholders and view model instance
		/// </summary>	
					[Route("Summary")]
        public virtual ActionResult Summary(string vmPath, SummaryModel context)
		{
			var repository = Repository as IDemoNavigationRepository;
			// The default is SummaryView. This route has no context segment, so the model binds
			// from the query or form values.
			var objVM = repository.GetSummaryModel(string.IsNullOrEmpty(vmPath) ? "SummaryView" : vmPath.Replace("-", "."), context);			
			return PartialView(objVM);			
		}
		
		/// <summary>
		/// Controller action method for ContactTrackingView including layout placeholders and view model instance
		/// </summary>	
					[Route("ContactTracking")]
        public virtual ActionResult ContactTracking(string vmPath, ContactTrackingModel context)
		{
			var repository = Repository as IDemoNavigationRepository;
			// The default is ContactTrackingView. A supplied path has its hyphens turned into
			// dots.
			var objVM = repository.GetContactTrackingModel(string.IsNullOrEmpty(vmPath) ? "ContactTrackingView" : vmPath.Replace("-", "."), context);			
			return PartialView(objVM);			
		}
	}
}
#endregion
