/*
 * Lighter activity row holding contact date and type as text, details, an Int64 activity id and a
 * master/sub customer id pair. Unlike ContactTrackingActivityVM, it has no name or description.
 */
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;
using Milerel.Web.Common.Models;


namespace Milerel.Web.Models.Generated.CRM360
{
	/// <summary>
	/// Model class for view ContactTrackingActivity
	/// </summary>
	[Serializable]
	public class ContactTrackingActivityViewModel : BaseViewModel 
	{
		public string ContactDate {get; set;}

		public string ContactType {get; set;}

		public string Details {get; set;}

		public System.Int64 CustomerActivityId {get; set;}

		public string MasterCustomerId {get; set;}

		public int SubCustomerId {get; set;}

	}
}
