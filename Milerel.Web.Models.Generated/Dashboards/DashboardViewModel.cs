/*
 * View model for a dashboard; adds only an image URL string to BaseViewModel, and nothing here
 * builds or checks that URL.
 */
#region Namespaces
using System;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Shared;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Generated.Dashboards;
#endregion
namespace Milerel.Web.Models.Generated.Dashboards
{
	[Serializable()]
	public class DashboardViewModel : BaseViewModel
	{
		#region Public Properties

		public string ImageUrl { get; set; }

		#endregion
	}
}
