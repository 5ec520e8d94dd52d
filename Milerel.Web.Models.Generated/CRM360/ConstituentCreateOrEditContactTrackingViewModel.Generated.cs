/*
 * Backs the form that creates or edits one contact-tracking record. Tagged properties carry ApiMap
 * names for record fields, untagged string twins hold date text and display names, and the lookup
 * lists supply choices. The constructor creates every list and the nested lookup model empty and
 * turns the inherited IsEditMode on, so a fresh instance starts editable.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Shared.FileUpload;

namespace Milerel.Web.Models.Generated.CRM360
{
	/// <summary>
	/// Model class for view ConstituentCreateOrEditContactTracking
	/// </summary>
	[Serializable]
	public class ConstituentCreateOrEditContactTrackingViewModel : Contexts.ModuleContext 
	{
		public List<ContactTrackingVM> ContactTrackingVMList{ get; set; }

		[ApiMap("DRATATIXStaffBranchCode")]
		public string DRATATIXStaffBranchCode {get; set;}

		[ApiMap("DRATATIXOperatorBranchCode")]
		public string DRATATIXOperatorBranchCode {get; set;}

		/// <summary>
		/// Int64 key under CustomerActivityId. The read-only and list-item models use the same
		/// name, so a change of type must be made in all three.
		/// </summary>
		[ApiMap("CustomerActivityId")]
		public System.Int64 ContactTrackingID {get; set;}

		[ApiMap("PersonContacted")]
		public string PersonContacted {get; set;}

		/// <summary>
		/// Together with PersonContactedSubID below, a string master id and an int sub id point to
		/// the contacted record; the sub id reads 0 when unset.
		/// </summary>
		[ApiMap("ReferenceMasterCustomer")]
		public string PersonContactedID {get; set;}

		[ApiMap("ReferenceSubCustomer")]
		public int PersonContactedSubID {get; set;}

		[ApiMap("StaffUserId")]
		public string StaffAssigned {get; set;}

		/// <summary>
		/// Same master/sub pairing as above, for the on-behalf-of record.
		/// </summary>
		[ApiMap("OnBehalfMasterCustomer")]
		public string OnBehalfOfMID {get; set;}

		[ApiMap("OnBehalfSubCustomer")]

		public int OnBehalfOfSubID {get; set;}
		/// <summary>
		/// A dotted ApiMap path into a nested member, unlike the flat names around it.
		/// </summary>
		[ApiMap("OnBehalfCustomer.LabelName")]
		public string OnBehalfOf {get; set;}

		[ApiMap("AddedBy")]
		public string StaffOriginatorVal {get; set;}

		[ApiMap("PrivateContactFlag")]
		public bool? MarkPrivate {get; set;}

		/// <summary>
		/// ContactDateString is a separate text copy, and nothing here keeps it in step with
		/// ContactDate. The same holds for the other String twins.
		/// </summary>
		[ApiMap("ActivityDate")]
		public DateTime ContactDate {get; set;}
		public string ContactDateString {get; set;}

		[ApiMap("ResolvedFlag")]
		public bool? Completed {get; set;}

		/// <summary>
		/// Not nullable, unlike DueDate, so an unset value reads as DateTime.MinValue rather than
		/// null.
		/// </summary>
		[ApiMap("ResolvedDate")]
		public DateTime Date {get; set;}
		public string DateString {get; set;}

		[ApiMap("CallTypeCode")]
		public string ContactType {get; set;}

		[ApiMap("FollowupDate")]
		public DateTime? DueDate {get; set;}
		public string DueDateString {get; set;}


		[ApiMap("CallTopicCode")]
		public string Topic {get; set;}

		[ApiMap("CallTopicSubcode")]
		public string Subject {get; set;}

		[ApiMap("KeyCode")]
		public string KeyCode {get; set;}

		[ApiMap("MarketCode")]
		public string MarketCode {get; set;}

		[ApiMap("ListCode")]
		public string ListCode {get; set;}

		[ApiMap("Resolution")]
		public string Resolution {get; set;}

		/// <summary>
		/// CampaignID carries the mapping; the untagged Campaign, like Fund and Appeal below, is
		/// filled separately.
		/// </summary>
		[ApiMap("Campaign")]
		public string CampaignID {get; set;}
		public string Campaign {get; set;}

		[ApiMap("Fund")]
		public string FundID {get; set;}
		public string Fund {get; set;}

		[ApiMap("Appeal")]
		public string AppealID {get; set;}
		public string Appeal {get; set;}

		[ApiMap("ActivityText")]
		public string Details {get; set;}

		[ApiMap("OrderNumber")]
		public string OrderNumber {get; set;}

		[ApiMap("MasterCustomerId")]
		public string OrgMasterCustomerId {get; set;}

		/// <summary>
		/// Binary serialization skips these NonSerialized lists, and they come back null because
		/// constructors do not run then.
		/// </summary>
		[NonSerialized]
		public List<LookUpTypeViewModel> DRATATIXOperatorBranchList;
		[NonSerialized]
		public List<LookUpTypeViewModel> DRATATIXStaffBranchList;
		[NonSerialized]
		public List<LookUpTypeViewModel> StaffAssignedList;

		[NonSerialized]
		public List<LookUpTypeViewModel> ContactTypeList;

		[NonSerialized]
		public List<LookUpTypeViewModel> TopicList;

		[NonSerialized]
		public List<LookUpTypeViewModel> SubjectList;
		public GenericLookUpViewModel GenericLookUpViewModel{ get; set; }
		
		public string RedirectToChooser {get; set;}
		public bool? IsCommingFromFollowUp {get; set;}
		public string InvalidCharsInUploadFileName {get; set;}
		public string CurrentCustomerName {get; set;}
		public string BackNavigationView { get; set; }
		public List<FileDetailViewModel> Attachments { get; set; }




		public ConstituentCreateOrEditContactTrackingViewModel()
		{
			this.StaffAssignedList = new List<LookUpTypeViewModel>();
			this.ContactTypeList = new List<LookUpTypeViewModel>();
			this.TopicList = new List<LookUpTypeViewModel>();
			this.SubjectList = new List<LookUpTypeViewModel>();
			// IsEditMode is inherited, and setting it here overrides whatever default the base
			// gives.
			this.IsEditMode = true;

	
			this.GenericLookUpViewModel = new GenericLookUpViewModel();
			this.ContactTrackingVMList = new List<ContactTrackingVM>();
			Attachments = new List<FileDetailViewModel>();
			this.DRATATIXOperatorBranchList = new List<LookUpTypeViewModel>();
			this.DRATATIXStaffBranchList = new List<LookUpTypeViewModel>();
		}
	}
}
