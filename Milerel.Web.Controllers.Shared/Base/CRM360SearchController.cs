namespace Milerel.Web.Controllers.Shared.Base
{
	using Milerel.Web.Controllers.Core;
	using Milerel.Web.Models.Shared.Search.CRM360;
	using Milerel.Web.Repositories.Shared.Interfaces;
	using System.Web.Mvc;

	/// <summary>
	/// class for base CRM360SearchController
	/// </summary>
	[RoutePrefix( "CRM360Search" )]
	public class CRM360SearchController : BaseController
	{
		/// <summary>
		/// Function to Do Advance Search
		/// </summary>
		/// <param name="SearchData">Searc data</param>
		/// <returns>Partial view to render Search Result</returns>
		[Route( "DoAdvanceSearch" )]
		[HttpPost]
		public virtual ActionResult DoAdvanceSearch( CRM360SearchVM SearchData )
		{
			var repository = this.Repository as ICRM360SearchRepository;
			SearchData.PageSize = 20;
			return PartialView( "Search/CRM360/SearchResults", repository.GetSearchResultsViewModel( "SearchResultsView", false, SearchData, "SearchDataView" ) );
		}
		/// <summary>
		/// Function to load more data on push button
		/// </summary>
		/// <returns>Partial view to render Search Result</returns>
		[Route( "AdvanceSearchLoadMore" )]
		[HttpPost]
		public virtual ActionResult AdvanceSearchLoadMore()
		{
			var repository = this.Repository as ICRM360SearchRepository;
			return PartialView( "Search/CRM360/SearchResults", repository.GetSearchResultsViewModelMoreData( "SearchResultsView", false, "SearchDataView" ) );
		}
	}
}
