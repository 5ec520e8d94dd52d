/*
 * Builds the dashboard page by choosing a chart image from the role value, or switching to a
 * separate open-balances view, and renders it through MVC view lookup.
 */
using System.Web.Mvc;

using RouteAttributes = System.Web.Mvc.RouteAttribute;
using MilerelCommittee = Milerel.Web.Models.Generated.Committee;
using HttpGetAttribute = System.Web.Mvc.HttpGetAttribute;
using HttpPostAttribute = System.Web.Mvc.HttpPostAttribute;
using FiltersAttributes = Milerel.Owin.Security.MixedAuth.FilterAttributes;

using System;
using System.Web;

using Milerel.Web.Common;
using Milerel.Web.Models.Shared.ValidationIssues;
using Milerel.Web.Controllers.Shared;
using Milerel.Web.Models.Generated.Committee;

using Milerel.Web.Repositories.Generated.Interfaces;
using Milerel.Web.Models.Generated.Committee.Contexts;
using Milerel.Web.Models.Generated.Dashboards;

namespace Milerel.Web.Controllers.Generated.Base
{
	[RoutePrefixAttribute("Dashboards")]
	[RouteAttributes("{action=index}")]
	[AuthorizeAttribute]
	public class DashboardsController : BaseGenController
	{
        #region Routes

        [RouteAttributes("Index")]
        public virtual ActionResult Index(string role, ModuleContext contextData)
        {
            //Get the Repository
            var repository = Repository as ICRM360Repository;
            DashboardViewModel viewModel = new DashboardViewModel();
            // A null role skips the whole choice, so the view gets a model with no ImageUrl set.
            if (role != null)
            {
                // Roles are compared after lowercasing, so "Executive" and "EXECUTIVE" both select
                // chart2. "pay_open_balances" returns the PayOpenBalances view with a model that
                // has no image, and any other non-null role falls back to chart3.
                if (role.ToLower().Equals("executive"))
                    viewModel.ImageUrl = "..\\Content\\images\\chart2.png";
                else if (role.ToLower().Equals("meetingsmanager"))
                    viewModel.ImageUrl = "..\\Content\\images\\meeting_dashboard.png";
                else if (role.ToLower().Equals("pay_open_balances"))
                    return View("PayOpenBalances", viewModel);
                else
                    viewModel.ImageUrl = "..\\Content\\images\\chart3.png";
            }

            // Renders the view named after the action with the chosen image.
            return View(viewModel);
        }

        #endregion
		
	}
}
