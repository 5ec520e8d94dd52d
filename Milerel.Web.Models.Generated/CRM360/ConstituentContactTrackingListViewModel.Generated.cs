/*
 * Holds a contact-tracking list together with the filter, the date range and the row limit that go
 * with it.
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
	/// Model class for view ConstituentContactTrackingList
	/// </summary>
	[Serializable]
	public class ConstituentContactTrackingListViewModel : Contexts.ModuleContext 
	{
		public string ContactTrackingFilter {get; set;}

		/// <summary>
		/// The row limit. HasMoreRecords is set separately, and nothing in this class computes it
		/// from the limit.
		/// </summary>
		public int MaxRecordsReturn {get; set;}

		public DateTime ContactDateFrom {get; set;}

		public DateTime ContactDateTo {get; set;}

		public bool HasMoreRecords {get; set;}


		/// <summary>
		/// Binary serialization skips NonSerialized fields. Constructors do not run on
		/// deserialization, so a deserialized copy has a null list.
		/// </summary>
		[NonSerialized]
		public List<ContactTrackingVM> ContactTrackingList;

		public ConstituentContactTrackingListViewModel()
		{
			this.ContactTrackingList = new List<ContactTrackingVM>();
		}

	}
}
