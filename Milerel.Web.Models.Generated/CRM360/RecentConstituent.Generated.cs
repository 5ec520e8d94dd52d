/*
 * One recent-constituent entry: label name, user id, a master/sub customer id pair and a record
 * type. HomeViewModel keeps a list of these.
 */
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Generated.CRM360
{
	/// <summary>
	/// Model class for view RecentConstituent
	/// </summary>
	[Serializable]
	public class RecentConstituent : BaseViewModel
	{
		public string LabelName {get; set;}

		public string UserId {get; set;}

		public string MasterCustomerId {get; set;}

		public int SubCustomerId {get; set;}

		public string RecordType {get; set;}

	}
}
