/*
 * Empty serializable model for constituent demographics. All of its state comes from
 * BaseViewModel, and the constructor does nothing.
 */
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;
using Milerel.Web.Common.Models;


namespace Milerel.Web.Models.Generated.CRM360
{
	/// <summary>
	/// Model class for view ConstituentDemographics
	/// </summary>
	[Serializable]
	public class ConstituentDemographicsViewModel : BaseViewModel 
	{
		public ConstituentDemographicsViewModel()
		{
		}
	}
}
