/*
 * Groups three nested models for a constituent profile: name info, communications and
 * demographics. The constructor does not create them, so each stays null until it is assigned.
 */
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;
using Milerel.Web.Common.Models;


namespace Milerel.Web.Models.Generated.CRM360
{
	/// <summary>
	/// Model class for view ConstituentProfileInfo
	/// </summary>
	[Serializable]
	public class ConstituentProfileInfoViewModel : BaseViewModel 
	{
		public IndividualNameInfoMainViewModel IndividualNameInfoMainView { get; set; }

		/// <summary>
		/// Its own constructor starts the communications list empty, but only once an instance is
		/// assigned here.
		/// </summary>
		public ConstituentCommunicationViewModel ConstituentCommunicationInfoView { get; set; }

		public ConstituentDemographicsViewModel ConstituentDemographicsInfoView { get; set; }

		public ConstituentProfileInfoViewModel()
		{
		}
	}
}
