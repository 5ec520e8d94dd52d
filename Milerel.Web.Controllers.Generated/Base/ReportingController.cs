/*
 * Serves the reporting area as MVC actions under the "Reporting" route prefix, and every action
 * requires an authenticated user through the class-level Authorize attribute. Each action casts
 * the inherited Repository to IReportingRepository and delegates to it. Most actions render
 * partial views for in-page updates, and Index alone returns a full view. The report actions copy
 * the posted form into a string dictionary on the context, call a repository method, and render
 * the result through the shared "ReportParams" partial. The favorite actions change a favorite and
 * then reload the favorite details for the "EditFavoriteCard" partial.
 */
namespace Milerel.Web.Controllers.Generated.Base
{
    using Milerel.Web.Common;
    using Milerel.Web.Models.Generated.Reporting;
    using Milerel.Web.Models.Generated.Reporting.Contexts;
    using Milerel.Web.Models.Shared;
    using Milerel.Web.Models.Shared.ValidationIssues;
    using Milerel.Web.Repositories.Generated.Interfaces;
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Web;
    using System.Web.Mvc;
    using ModuleContext = Milerel.Web.Models.Generated.Reporting.Contexts.ModuleContext;

    /// <summary>
    /// Default Controller for Reporting
    /// </summary>
	[RoutePrefix("Reporting")]
	[Route("{action=index}")]
    [Authorize]
    public class ReportingController : BaseGenController
    {
        /// <summary>
        /// Index
        /// </summary>
        /// <param name="vmPath">ViewModelPath</param>
        /// <param name="context"></param>
        /// <returns></returns>
		[Route("Index")]
        public virtual ActionResult Index(string vmPath, ModuleContext context)
        {
			// The "as" cast gives null instead of throwing when Repository does not implement
			// IReportingRepository.
			var repo = (Repository as IReportingRepository);		
			var viewModel = new MainViewModel();
			
			// The main page starts with only the search box model, built for the "SearchBoxView"
			// path with the flag set to false.
			viewModel.SearchBoxView = repo.GetSearchBoxViewModel("SearchBoxView", false);
			
            return View(viewModel);
        }

		/// <summary>
        /// Home
        /// </summary>
        /// <param name="vmPath">ViewModelPath</param>
        /// <param name="context"></param>
        /// <returns></returns>
		[Route("Home")]
        public virtual ActionResult Home(string vmPath, HomeViewModel context)
        {
			var repo = (Repository as IReportingRepository);	
			
			// Builds the home model from a fresh HomeViewModel for the "HomeView" path with the
			// flag set to true, and returns it as a partial view.
			var viewModel = repo.GetHomeViewModel("HomeView", true, new HomeViewModel(), null);
			
            return PartialView(viewModel);
        }	
		
		/// <summary>
		/// GetReportDetail
		/// </summary>
		/// <param name="vmPath">viewmodel path</param>
		/// <param name="contextData">contextdata</param>
		/// <param name="formCollection">formCollection</param>
		/// <returns></returns>
		[Route("GetReportDetail/{vmPath}")]
		[HttpPost]
		public virtual ActionResult GetReportDetail(string vmPath, ReportDetailVM contextData, FormCollection formCollection)
		{
			var repo = (Repository as IReportingRepository);
			// The form is flattened into a plain dictionary so the repository receives every
			// posted field by name. AllKeys holds each name once, so Add does not hit a duplicate
			// key. A repeated field is read back as one comma-joined string. For example, posting
			// Region=North and Region=South gives a single entry "Region" with the value
			// "North,South".
			var requestDictionary = new Dictionary<string, string>();
			foreach (var key in formCollection.AllKeys)
			{
				requestDictionary.Add(key, formCollection[key]);
			}
			contextData.FormCollection = requestDictionary;
			// vmPath comes from the route segment and selects which report's parameters the
			// repository loads into the "ReportParams" partial.
			var reportDetailDataVM = repo.GetReportDetail(vmPath, true, contextData);
			return PartialView("ReportParams", reportDetailDataVM);
		}
		
		/// <summary>
		/// Save and Load Chooser
		/// </summary>
		/// <param name="vmPath">viewmodel path</param>
		/// <param name="contextData">contextdata</param>
		/// <returns>returns Run Report</returns>
		[Route("SaveAndLoadChooser/{vmPath}")]
		public virtual ActionResult SaveAndLoadChooser(string vmPath, ReportDetailVM contextData, FormCollection formCollection)
		{
			ReportDetailVM viewModel = null;
			var repo = (Repository as IReportingRepository);
			// The repository call runs only when the cast succeeded, and viewModel stays null
			// otherwise.
			if (repo != null)
			{
				var requestDictionary = new Dictionary<string, string>();
				foreach (var key in formCollection.AllKeys)
				{
					requestDictionary.Add(key, formCollection[key]);
				}
				contextData.FormCollection = requestDictionary;
				viewModel = repo.SaveAndLoadChooser(vmPath, true, contextData);
			}
			ActionResult result = null;
			// When the save produced error issues, the parameter form is shown again with those
			// issues instead of moving on to a chooser.
			if (viewModel.ErrorIssues.Any())
			{
				result = PartialView("ReportParams", viewModel);
			}
			else
			{
				// RedirectToChooser names the chooser to open after saving. "GenericLookUpControl"
				// renders the lookup partial from the model's GenericLookUpViewModel.
				switch (contextData.RedirectToChooser)
				{
					case "GenericLookUpControl":
						result = PartialView("Chooser/GenericLookUpControl", viewModel.GenericLookUpViewModel);
						break;
				}
			}
			return result;
		}
		
		/// <summary>
		/// Save and Run
		/// </summary>
		/// <param name="vmPath">viewmodel path</param>
		/// <param name="contextData">contextdata</param>
		/// <returns>returns Run Report</returns>
		[Route("SaveAndRun/{vmPath}")]
		public virtual ActionResult SaveAndRun(string vmPath, ReportDetailVM contextData, FormCollection formCollection)
		{
			ReportDetailVM viewModel = null;
			var repo = (Repository as IReportingRepository);
			if (repo != null)
			{
				var requestDictionary = new Dictionary<string, string>();
				foreach (var key in formCollection.AllKeys)
				{
					requestDictionary.Add(key, formCollection[key]);
				}
				contextData.FormCollection = requestDictionary;
				// This flag is the only difference from RunReport. The context is marked as a
				// favorite report before the same RunReport call runs.
				contextData.IsFavoriteReport = true;
				viewModel = repo.RunReport(vmPath, true, contextData);
			}
			return PartialView("ReportParams", viewModel);
		}
		
		/// <summary>
		/// RunReport
		/// </summary>
		/// <param name="vmPath">viewmodel path</param>
		/// <param name="contextData">contextdata</param>
		/// <returns>returns Run Report</returns>
		[Route("RunReport/{vmPath}")]
		public virtual ActionResult RunReport(string vmPath, ReportDetailVM contextData, FormCollection formCollection)
		{
            ReportDetailVM viewModel = null;
			var repo = (Repository as IReportingRepository);
			if (repo != null)
			{
				var requestDictionary = new Dictionary<string, string>();
				foreach (var key in formCollection.AllKeys)
				{
					requestDictionary.Add(key, formCollection[key]);
				}
				contextData.FormCollection = requestDictionary;
				// The run result, including any issues it carries, is rendered through the same
				// "ReportParams" partial that the detail and save actions use.
				viewModel = repo.RunReport(vmPath, true, contextData);
			}
			ActionResult result = null;
				result = PartialView("ReportParams", viewModel);
			return result;
		}
		
		/// <summary>
		/// RunReport From Dashboard
		/// </summary>
		/// <param name="vmPath">viewmodel path</param>
		/// <param name="contextData">contextdata</param>
		/// <returns>returns Run Report</returns>
		[Route("RunReportFromDashboard/{vmPath}")]
		public virtual ActionResult RunReportFromDashboard(string vmPath, ReportDetailVM contextData, FormCollection formCollection)
		{
			ReportDetailVM viewModel = null;
			var repo = (Repository as IReportingRepository);
			if (repo != null)
			{
				var requestDictionary = new Dictionary<string, string>();
				foreach (var key in formCollection.AllKeys)
				{
					requestDictionary.Add(key, formCollection[key]);
				}
				contextData.FormCollection = requestDictionary;
				// Uses DirectRunReport instead of RunReport because the dashboard caller expects
				// data rather than a partial view.
				viewModel = repo.DirectRunReport(vmPath, true, contextData);
			}
			// Returns JSON so the dashboard script can open the report itself. A null ReportURL
			// becomes an empty string, so the client always receives a string. AllowGet lets the
			// result be served to GET requests as well.
			return Json(new { ReportURL = viewModel.ReportURL != null ? viewModel.ReportURL : string.Empty, Issues = viewModel.Issues }, JsonRequestBehavior.AllowGet);
		}
		
		/// <summary>
		/// GetFavoriteDetail
		/// </summary>
		/// <param name="vmPath">viewmodel path</param>
		/// <param name="contextData">contextdata</param>
		/// <returns></returns>
		[Route("GetFavoriteDetail/{vmPath}")]
		[HttpPost]
		public virtual ActionResult GetFavoriteDetail(string vmPath, ReportDetail contextData)
		{
			var repo = (Repository as IReportingRepository);
			// Loads the favorite details for the given path and renders them in the favorite card
			// editor.
			var reportDetailDataVM = repo.GetFavoriteDetails(vmPath, true, contextData);
			return PartialView("EditFavoriteCard", reportDetailDataVM);
		}
		
		/// <summary>
		/// MoveFavoriteReportUp
		/// </summary>
		/// <param name="vmPath">viewmodel path</param>
		/// <param name="contextData">contextdata</param>
		/// <returns></returns>
		[Route("MoveFavoriteReportUp/{vmPath}")]
		[HttpPost]
		public virtual ActionResult MoveFavoriteReportUp(string vmPath, ReportDetail contextData)
		{
			var repo = (Repository as IReportingRepository);
			// The reload runs after the move, so the card shows the new order.
			repo.MoveFavoriteReportUp(vmPath, true, contextData);
			var reportDetailDataVM = repo.GetFavoriteDetails(vmPath, true, contextData);
			return PartialView("EditFavoriteCard", reportDetailDataVM);
		}

		/// <summary>
		/// MoveFavoriteReportDown
		/// </summary>
		/// <param name="vmPath">viewmodel path</param>
		/// <param name="contextData">contextdata</param>
		/// <returns></returns>
		[Route("MoveFavoriteReportDown/{vmPath}")]
		[HttpPost]
		public virtual ActionResult MoveFavoriteReportDown(string vmPath, ReportDetail contextData)
		{
			var repo = (Repository as IReportingRepository);
			// As with moving up, the favorites are read again after the change so the returned
			// card matches what is stored.
			repo.MoveFavoriteReportDown(vmPath, true, contextData);
			var reportDetailDataVM = repo.GetFavoriteDetails(vmPath, true, contextData);
			return PartialView("EditFavoriteCard", reportDetailDataVM);
		}

		/// <summary>
		/// DeleteFavoriteReport
		/// </summary>
		/// <param name="vmPath">viewmodel path</param>
		/// <param name="contextData">contextdata</param>
		/// <returns></returns>
		[Route("DeleteFavoriteReport/{vmPath}")]
		[HttpPost]
		public virtual ActionResult DeleteFavoriteReport(string vmPath, ReportDetail contextData)
		{
			var repo = (Repository as IReportingRepository);
			// After the delete, the favorite list is reloaded, so the card no longer shows the
			// removed report.
			repo.DeleteFavoriteReport(vmPath, true, contextData);
			var reportDetailDataVM = repo.GetFavoriteDetails(vmPath, true, contextData);
			return PartialView("EditFavoriteCard", reportDetailDataVM);
		}

		/// <summary>
		/// GetAllReports
		/// </summary>
		/// <param name="searchData">Search Data</param>
		/// <returns></returns>
		[Route("GetAllReports")]
		[HttpPost]
        public virtual ActionResult GetAllReports(AllReportVM searchData)
		{
			var repo = (Repository as IReportingRepository);
			// The first page of a search always uses a page size of 20, whatever the client
			// posted.
			searchData.PageSize = 20;
			var viewModel = repo.GetAllReports("SearchResultsView", false, searchData);
			return PartialView("AllReports", viewModel);
		}

		/// <summary>
		/// AllReportsLoadMore
		/// </summary>
		/// <param name="searchData">Search Data</param>
		/// <returns></returns>
		[Route("AllReportsLoadMore")]
		[HttpPost]
		public virtual ActionResult AllReportsLoadMore(AllReportVM searchData)
		{
			var repo = (Repository as IReportingRepository);
			// Unlike GetAllReports, the posted paging values are passed through unchanged. The
			// client sends them to ask for the next batch, which is rendered with the same
			// "AllReports" partial.
			var viewModel = repo.AllReportsLoadMore("SearchResultsView", false, searchData);
			return PartialView("AllReports", viewModel);
		}

		/// <summary>
		/// AddFavoriteReport
		/// </summary>
		/// <param name="searchData">Search Data</param>
		/// <returns></returns>
		[Route("AddFavoriteReport")]
		[HttpPost]
		public virtual ActionResult AddFavoriteReport(Milerel.Web.Models.Generated.Reporting.ReportDetail searchData)
        {
            var repo = (Repository as IReportingRepository);
            // The value from AddToFavorite is passed straight to the client as the JSON Status
            // field, without any view rendering.
            var viewModel = repo.AddToFavorite(searchData);
            return Json(new { Status = viewModel }, JsonRequestBehavior.AllowGet);
        }
    }
}
