/*
 * Home-screen state: the current customer, recent constituents and three activity buckets,
 * overdue, today and upcoming. Each bucket has a list, a has-more flag, a count and a max-records
 * limit. Nothing here derives the flag from the count and limit, and all lists start null.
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
	/// Model class for view Home
	/// </summary>
	[Serializable]
	public class HomeViewModel : BaseViewModel 
	{
		public string MasterCustomerId {get; set;}

		public string CustomerLabelName {get; set;}

		public string CustomerClass {get; set;}

		public List<RecentConstituent> RecentConstituents { get; set; }

		public List<ContactTrackingActivityVM> OverdueItems { get; set; }

		public List<ContactTrackingActivityVM> TodayItems { get; set; }

		public List<ContactTrackingActivityVM> UpcomingItems { get; set; }

		public bool HasMoreOverdueItems {get; set;}

		public bool HasMoreTodayItems {get; set;}

		public bool HasMoreUpcomingItems {get; set;}

		/// <summary>
		/// Counts are separate from the lists, so a count can exceed the number of items returned
		/// under the max-records limit.
		/// </summary>
		public int OverdueItemsCount {get; set;}

		public int TodayItemsCount {get; set;}

		public int UpcomingItemsCount {get; set;}

		public int OverdueItemsMaxRecordsReturn {get; set;}

		public int TodayItemsMaxRecordsReturn {get; set;}

		public int UpcomingItemsMaxRecordsReturn {get; set;}

	}
}
