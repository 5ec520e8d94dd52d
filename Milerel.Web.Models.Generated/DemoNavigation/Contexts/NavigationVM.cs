/*
 * Context holding a customer key pair for navigation. Unlike the Committee ModuleContext,
 * SubCustomerId here is a string, not an int.
 */
#region Namespaces
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Core;
#endregion
namespace Milerel.Web.Models.Generated.DemoNavigation.Contexts
{
    [Serializable()]
    public class NavigationVM : BaseContext
    {		
		#region Public Properties
		public string MasterCustomerId { get; set; }
		public string SubCustomerId { get; set; }
		#endregion
	}


}
