/*
 * Groups contact-tracking activities, latest orders and donations, and latest receipts. The
 * properties are typed IEnumerable, but the constructor fills them with empty Lists, so they can
 * be enumerated at once. A holder of the interface type cannot add items without a cast.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;
using Milerel.Web.Common.Models;


namespace Milerel.Web.Models.Generated.CRM360
{
	/// <summary>
	/// Model class for view ContactTrackingActivityMain
	/// </summary>
	[Serializable]
	public class ContactTrackingActivityMainViewModel : BaseViewModel 
	{
		public ContactTrackingActivityMainViewModel()
		{
			ContactTrackingActivities = new List<ContactTrackingActivityViewModel>();
			OrdersAndDonations = new List<LatestOrdersAndDonations>();
			Receipts = new List<LatestReceipts>();
		}

		public IEnumerable<ContactTrackingActivityViewModel> ContactTrackingActivities { get; set; }

		public IEnumerable<LatestOrdersAndDonations> OrdersAndDonations { get; set; }

		public IEnumerable<LatestReceipts> Receipts { get; set; }
	}
}
