/*
 * Holds a single table-name filter string over the inherited ModuleContext. The constructor is
 * empty, so the filter starts null.
 */
using System;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;


namespace Milerel.Web.Models.Generated.CRM360
{
	/// <summary>
	/// Model class for view SpeakingEngagements
	/// </summary>
	[Serializable]
	public class SpeakingEngagementsViewModel : Contexts.ModuleContext 
	{

		public string TableNameFilter {get; set;}

		public SpeakingEngagementsViewModel()
		{
		}
	}
}
