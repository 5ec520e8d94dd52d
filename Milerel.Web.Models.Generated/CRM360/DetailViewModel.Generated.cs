/*
 * Aggregates the parts of a constituent detail screen: summary, profile, involvement, orders and
 * donations, and activities, plus header fields. No constructor is declared, so every nested model
 * and the activity list start null until assigned.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;


namespace Milerel.Web.Models.Generated.CRM360
{
	/// <summary>
	/// Model class for view Detail
	/// </summary>
	[Serializable]
	public class DetailViewModel : Contexts.ModuleContext 
	{
		public ConstituentSummaryViewModel ConstituentSummaryView { get; set; }

		public ConstituentProfileInfoViewModel ConstituentProfileInfoView { get; set; }

		public ConstituentInvolvementViewModel ConstituentInvolvementView { get; set; }

		public OrdersAndDonationsViewModel OrdersAndDonationsView { get; set; }

		/// <summary>
		/// Uses ContactTrackingActivityVM, which carries a name and description, rather than the
		/// lighter ContactTrackingActivityViewModel.
		/// </summary>
		public List<ContactTrackingActivityVM> ContactTrackingActivities { get; set; }

		public string ConstituentName {get; set;}

		public string TitleName {get; set;}

		public string ConstituentId {get; set;}

		public string ConstituentType {get; set;}

		public string PrimaryJobTitle {get; set;}

		public string AlertMessage {get; set;}

		public string RecordType {get; set;}

		public bool ChildAge18 {get; set;}
	}
}
