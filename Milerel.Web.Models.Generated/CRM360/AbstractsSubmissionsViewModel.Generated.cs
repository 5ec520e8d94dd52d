/*
 * Empty serializable model for the AbstractsSubmissions view. All of its state comes from the
 * inherited ModuleContext, and its constructor sets nothing.
 */
using System;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;
namespace Milerel.Web.Models.Generated.CRM360
{
	/// <summary>
	/// Model class for view AbstractsSubmissions
	/// </summary>
	[Serializable]
	public class AbstractsSubmissionsViewModel : Contexts.ModuleContext 
	{
		public AbstractsSubmissionsViewModel()
		{
		}
	}
}
