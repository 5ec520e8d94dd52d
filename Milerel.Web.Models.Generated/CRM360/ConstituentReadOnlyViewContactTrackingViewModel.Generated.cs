/*
 * Read-only counterpart of the create-or-edit contact-tracking model. It shares most of that
 * model's ApiMap names, lacks MasterCustomerId, and adds ListSegment and EmailFileName, with Desc
 * strings beside codes for display. Only Attachments is created in the constructor, so every other
 * reference stays null until filled.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared.FileUpload;
using Milerel.Web.Common.Models;


namespace Milerel.Web.Models.Generated.CRM360
{
	/// <summary>
	/// Model class for view ConstituentReadOnlyViewContactTracking
	/// </summary>
	[Serializable]
	public class ConstituentReadOnlyViewContactTrackingViewModel : Contexts.ModuleContext 
	{
		[ApiMap("DRATATIXOperatorBranchCode")]
		public string DRATATIXOperatorBranchCode {get; set;}
		/// <summary>
		/// Has no ApiMap, so it is not filled along with the mapped code; nothing here derives it
		/// from the code.
		/// </summary>
		public string DRATATIXOperatorBranchCodeDesc {get; set;}

		[ApiMap("DRATATIXStaffBranchCode")]
		public string DRATATIXStaffBranchCode {get; set;}
		public string DRATATIXStaffBranchCodeDesc {get; set;}

		public string Title {get; set;}

		[ApiMap("PersonContacted")]
		public string PersonContacted {get; set;}

		[ApiMap("StaffUserId")]
		public string StaffAssigned {get; set;}

		[ApiMap("OnBehalfCustomer.LabelName")]
		public string OnBehalfOf {get; set;}

		[ApiMap("AddedBy")]
		public string StaffOriginatorVal {get; set;}

		/// <summary>
		/// Created empty by the constructor. Unlike the edit model, this class has no lookup lists.
		/// </summary>
		public List<FileDetailViewModel> Attachments { get; set; }

		[ApiMap("PrivateContactFlag")]
		public bool? MarkPrivate {get; set;}

		[ApiMap("ActivityDate")]
		public DateTime ContactDate {get; set;}
		public string ContactDateString {get; set;}

		[ApiMap("ResolvedFlag")]
		public bool? Completed {get; set;}

		/// <summary>
		/// Mapped under CallTypeCode like ContactType in the edit model, but named ContactTypeCode
		/// here. Copying between the two by property name would miss it; matching by ApiMap name
		/// would not.
		/// </summary>
		[ApiMap("CallTypeCode")]
		public string ContactTypeCode {get; set;}
		public string ContactTypeDesc {get; set;}

		/// <summary>
		/// Not nullable here, whereas the edit model's DueDate under the same FollowupDate name is
		/// DateTime?, so a missing date reads as DateTime.MinValue.
		/// </summary>
		[ApiMap("FollowupDate")]
		public DateTime DueDate {get; set;}
		public string DueDateString {get; set;}

		/// <summary>
		/// TopicCode and SubjectCode likewise differ in name from the edit model's Topic and
		/// Subject, though they share its ApiMap names.
		/// </summary>
		[ApiMap("CallTopicCode")]
		public string TopicCode {get; set;}
		public string TopicDesc {get; set;}

		[ApiMap("CallTopicSubcode")]
		public string SubjectCode {get; set;}
		public string SubjectDesc {get; set;}

		[ApiMap("ActivityText")]
		public string Details {get; set;}

		[ApiMap("KeyCode")]
		public string KeyCode {get; set;}

		[ApiMap("MarketCode")]
		public string MarketCode {get; set;}

		[ApiMap("ListCode")]
		public string ListCode {get; set;}

		[ApiMap("Resolution")]
		public string Resolution {get; set;}

		[ApiMap("Campaign")]
		public string CampaignID {get; set;}
		public string Campaign {get; set;}

		[ApiMap("Fund")]
		public string FundID {get; set;}
		public string Fund {get; set;}

		[ApiMap("Appeal")]
		public string AppealID {get; set;}
		public string Appeal {get; set;}

		[ApiMap("OrderNumber")]
		public string OrderNumber {get; set;}

		/// <summary>
		/// Int64 key under CustomerActivityId, matching the edit and list-item models.
		/// </summary>
		[ApiMap("CustomerActivityId")]
		public System.Int64 ContactTrackingID {get; set;}

		[ApiMap("ReferenceMasterCustomer")]
		public string PersonContactedID {get; set;}

		[ApiMap("ReferenceSubCustomer")]
		public int PersonContactedSubID {get; set;}

		[ApiMap("OnBehalfMasterCustomer")]
		public string OnBehalfOfMID {get; set;}

		[ApiMap("OnBehalfSubCustomer")]
		public int OnBehalfOfSubID {get; set;}

		[ApiMap("ResolvedDate")]
		public DateTime Date {get; set;}
		public string DateString {get; set;}

		[ApiMap("ListSegment")]
		public string ListSeg {get; set;}

		/// <summary>
		/// Mapped under EmailFileName; nothing in this class turns the value into a URL.
		/// </summary>
		[ApiMap("EmailFileName")]
		public string EmailFileNameURL {get; set;}
		public string BackNavigationView { get; set; }

		public ConstituentReadOnlyViewContactTrackingViewModel()
		{
			Attachments = new List<FileDetailViewModel>();
		}
	}
}
