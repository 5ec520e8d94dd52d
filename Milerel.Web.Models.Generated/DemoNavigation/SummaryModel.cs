/*
 * View model carrying the same string key pair as NavigationVM, but derived from BaseViewModel
 * rather than BaseContext.
 */
#region Namespaces
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
#endregion
namespace Milerel.Web.Models.Generated.DemoNavigation
{
    [Serializable()]
    public class SummaryModel: BaseViewModel
	{		
		#region Public Properties
		public string MasterCustomerId { get; set; }
		public string SubCustomerId { get; set; }

		#endregion
	}	
}
