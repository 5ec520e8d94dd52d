/*
 * One item in a contact-tracking list: mapped dates, topic codes, text, completion flag, assignee
 * and person contacted, with untagged string twins for date text and topic descriptions.
 */
using System;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;


namespace Milerel.Web.Models.Generated.CRM360
{
	/// <summary>
	/// Model class for view ContactTrackingVM
	/// </summary>
	[Serializable]
	public class ContactTrackingVM : Contexts.ModuleContext 
	{
		[ApiMap("CustomerActivityId")]
		public System.Int64 ContactTrackingID {get; set;}

		[ApiMap("ActivityDate")]
		public DateTime ContactDate {get; set;}
		public string ContactDateString {get; set;}

		/// <summary>
		/// Not nullable, so an item with no follow-up date reads as DateTime.MinValue.
		/// </summary>
		[ApiMap("FollowupDate")]
		public DateTime DueDate {get; set;}
		public string DueDateString {get; set;}

		[ApiMap("CallTopicCode")]
		public string CallTopic {get; set;}
		public string CallTopicDesc {get; set;}

		[ApiMap("CallTopicSubcode")]
		public string CallSubTopic {get; set;}
		public string CallSubTopicDesc {get; set;}

		[ApiMap("ActivityText")]
		public string ActivityText {get; set;}

		/// <summary>
		/// A plain bool, unlike the nullable Completed in the edit and read-only models under the
		/// same ResolvedFlag name, so a missing value reads as false.
		/// </summary>
		[ApiMap("ResolvedFlag")]
		public bool IsCompleted {get; set;}

		/// <summary>
		/// A dotted ApiMap path into a nested user record, not a flat field.
		/// </summary>
		[ApiMap("StaffUserInfo.UserName")]
		public string AssignedTo {get; set;}

		[ApiMap("PersonContacted")]
		public string PersonContacted {get; set;}
	}
}
