/*
 * One row of contact-tracking activity: its date as text, a type, a name, a description, an Int64
 * activity id and a master/sub customer id pair.
 */
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;
using Milerel.Web.Common.Models;


namespace Milerel.Web.Models.Generated.CRM360
{
	/// <summary>
	/// Model class for view ContactTrackingActivityVM
	/// </summary>
	[Serializable]
	public class ContactTrackingActivityVM : BaseViewModel 
	{
		/// <summary>
		/// Date is a string, so any sort on it compares text, not dates.
		/// </summary>
		public string Date {get; set;}

		public string Type {get; set;}

		public string Name {get; set;}

		public string Description {get; set;}

		public System.Int64 CustomerActivityId {get; set;}

		public string MasterCustomerId {get; set;}

		public int SubCustomerId {get; set;}

	}
}
