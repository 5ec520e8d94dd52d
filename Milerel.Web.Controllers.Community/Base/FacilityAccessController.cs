/*
 * Serves the facility access module as MVC actions. Index builds the full page from a search box
 * and persona models, while Home, Detail and FacilityAccessSummary return partial views. Each
 * partial action receives a view-model path, turns hyphens into dots, falls back to a default path
 * when it is empty, and passes it to the repository with the bound context data.
 */
using System;
using System.Collections.Concurrent;
using System.Linq.Expressions;
using System.Web;
using System.Web.Mvc;
using Milerel.Web.Models.Core;
using Milerel.Owin.Security.MixedAuth;
using Milerel.Owin.Security.MixedAuth.FilterAttributes;
using Milerel.Web.Controllers.Generated;
using Milerel.Web.Repositories.Community.Interfaces;
using Milerel.Web.Models.Community.FacilityAccess;
using Milerel.Web.Models.Community.FacilityAccess.Contexts;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Controllers.Community.Base
{
	/// <summary>
	/// Routes sit under the FacilityAccess prefix, and the action defaults to index when none is
	/// given.
	/// </summary>
	[RoutePrefix("FacilityAccess")]
	[Route("{action=index}")]
	[Authorize]
	public class FacilityAccessController : BaseGenController
	{
		[AuthorizedAction("Module", PermissionType.Browse)]
		[Route("Index")]
		public virtual ActionResult Index(ModuleContext contextData)
		{
			// Create the master view model
			var repository = Repository as IFacilityAccessRepository;
			// Once built, the persona container's VmPath is set to the same path it was loaded
			// with, so the container must be a BaseViewModel.
			var model = new MainViewModel
			{
				SearchBoxView = repository.GetSearchBoxViewModel("SearchBoxView", false),
				PersonaModelContainer = repository.GetPersonaModels("PersonaModuleView", false, contextData, "FacilityAccesss"),
				CurrentSelectedModule = "FacilityAccess"
			};
			((BaseViewModel)model.PersonaModelContainer).VmPath = "PersonaModuleView";
			return View(model);
		}

		[AuthorizedAction("Home", PermissionType.Browse)]
		[Route("Home/{context}")]
		public virtual ActionResult Home(string context, HomeViewModel contextData)
		{
			// This relies on the inherited Repository implementing IFacilityAccessRepository,
			// because otherwise the as cast yields null.
			var repository = Repository as IFacilityAccessRepository;
			// A context of "Home-Tab" becomes the path "Home.Tab", and a null or empty context
			// gives "HomeView".
			var model = repository.GetHomeViewModel(string.IsNullOrEmpty(context) ? "HomeView" : context.Replace("-", "."), false, contextData);
			return PartialView(model);
		}

		[AuthorizedAction("Detail", PermissionType.Browse)]
		[Route("Detail/{context}")]
		public virtual ActionResult Detail(string context, DetailViewModel contextData)
		{
			var repository = Repository as IFacilityAccessRepository;
			// A null or empty context gives "DetailView", and otherwise each hyphen becomes a dot.
			var model = repository.GetDetailViewModel(string.IsNullOrEmpty(context) ? "DetailView" : context.Replace("-", "."), false, contextData);
			return PartialView(model);
		}

		[AuthorizedAction("FacilityAccessSummary", PermissionType.Browse)]
		[Route("FacilityAccessSummary")]
		public virtual ActionResult FacilityAccessSummary(string vmPath, FacilityAccessSummaryModel contextData)
		{
			var repository = Repository as IFacilityAccessRepository;
			// The route has no placeholder, so vmPath is bound from the request values rather than
			// from a URL segment.
			var model = repository.GetFacilityAccessSummaryModel(string.IsNullOrEmpty(vmPath) ? "FacilityAccessSummaryView" : vmPath.Replace("-", "."), false, contextData);
			return PartialView(model);
		}
	}
}
