namespace Milerel.API.Base.MeetingInfo
{
	using Milerel.API.Core;
	using Milerel.API.Core.Validation;
	using Model = Milerel.API.Generated.MeetingInfo;
	using ProductInfo = Milerel.API.Generated.ProductInfo;
	using TIMSS.Enumerations;
	using System;
	using System.Data;
	using System.Runtime.Serialization;

	[System.Serializable]
	public class MeetingRoomScheduleMaster : Milerel.API.Generated.MeetingInfo.MeetingRoomScheduleMaster
	{
		/// <summary>The schedule of the facility's rooms a new booking is entered in.</summary>
		public virtual Model.MeetingRoomScheduleMasters FacilityScheduleMasters { get; set; }

		#region Constructors
		public MeetingRoomScheduleMaster(SerializationInfo info, StreamingContext context) : base(info, context) { }

		//
		// Summary:
		//     Initializes a new instance of the MeetingRoomScheduleMaster class.
		public MeetingRoomScheduleMaster() : base() { }

		//
		// Summary:
		//     Initializes a new instance of the MeetingRoomScheduleMaster class using the
		//     specified BusinessObjectCollection parent.
		public MeetingRoomScheduleMaster(BusinessObjectCollection Container)
			: base(Container) { }

		// Summary:
		//     Initializes a new instance of the MeetingRoomScheduleMaster class using the
		//     specified BusinessObjectCollection parent and data source row.
		public MeetingRoomScheduleMaster(BusinessObjectCollection Container, DataRow Row)
			: base(Container, Row) { }

		public MeetingRoomScheduleMaster(Schema Schema) : base(Schema) { }
		#endregion

		#region Public Methods
		// Summary:
		//     Validates the business object to ensure no conditions exist which would invalidate
		//     it before it is saved to the database.
		public override void Validate()
		{
			if (base.ObjectState == BusinessObjectState.Deleted)
			{
				return;
			}

			// Clears any room-blocked issue left by an earlier Validate call, so the check starts
			// fresh each time.
			ValidationIssues.Assert(false, new IssueBase("MTG_ROOM_ALREADY_BLOCKED_ISSUE", this, string.Empty));

			// call the base first
			base.Validate();

			// A configuration is needed only for a room booked under a product that is not a
			// facility product and whose meeting product does not enforce master blocks.
			set_Required("ConfigurationCode", !string.IsNullOrEmpty(this.FacilityRoomID) && this.ProductId > 0 && this.ProductInfo != null && !this.ProductInfo.IsFACProduct && this.MeetingProduct != null && !this.MeetingProduct.EnforceMasterBlockFlag);

			// Checked again after base.Validate, because the base call may change the object
			// state.
			if (ObjectState == BusinessObjectState.Deleted)
			{
				return;
			}

			if (this.ScheduleSourceCode == "MTG")
			{
				this.ReservationStatusCode = "MEETING";
			}

			// The date propagation and the room check run only when no earlier issue was raised,
			// so a booking that is already invalid is not checked for clashes.
			if (ValidationIssues.Count == 0)
			{
				PropagateDatesToFoodAndOptions();
				if (this.ProductId > 0 && this.ProductInfo != null && this.ProductInfo.IsMTGProduct)
				{
					if (this.ParentObject is Model.ProductMeeting || this.ParentObject is Model.MeetingProductLocation)
					{
						IsRoomAssignmentValid();
					}
				}
			}
		}

		//
		// Summary:
		//     Sets initial default property values as specified by the underlying Schema
		//     definition.
		public override void SetDefaults()
		{
			base.SetDefaults();

			if (this.ProductInfo != null && this.ProductInfo.IsMTGProduct)
			{
				// A meeting product's booking takes its dates from the meeting by default.
				StartDate = this.ProductInfo.MeetingProduct.StartDate;
				EndDate = this.ProductInfo.MeetingProduct.EndDate;
				ScheduleSourceCode = "MTG";
			}
			else
			{
				ScheduleSourceCode = "FAC";
			}

			// Without a room there is nothing to configure, so the configuration code stays
			// read-only.
			set_ReadOnly("ConfigurationCode", string.IsNullOrEmpty(this.FacilityRoomID));
		}

		public override void SetFacilityRoomID(string value)
		{
			this.FacilityRoomID = value;
			set_ReadOnly("ConfigurationCode", string.IsNullOrEmpty(this.FacilityRoomID));
			// Like the same rule in Validate, this line checks ProductInfo for null
			// first.
			set_Required("ConfigurationCode", !string.IsNullOrEmpty(FacilityRoomID) && ProductId > 0 && this.ProductInfo != null && !this.ProductInfo.IsFACProduct && this.MeetingProduct != null && !this.MeetingProduct.EnforceMasterBlockFlag);

			// A new booking gets a room-schedule collection from the business context, and any
			// entries it already has are copied into that collection.
			if (!string.IsNullOrEmpty(this.FacilityRoomID) && this.IsNewObjectFlag)
			{
				Model.MeetingRoomScheduleMasters facilityMasters = (Model.MeetingRoomScheduleMasters)Global.GetCollection(this.BusinessContext, NamespaceEnum.MeetingInfo, "MeetingRoomScheduleMasters");
				if (this.FacilityScheduleMasters != null)
				{
					foreach (Model.MeetingRoomScheduleMaster item in this.FacilityScheduleMasters)
					{
						facilityMasters.Add(item);
					}
				}

				this.FacilityScheduleMasters = facilityMasters;
			}
		}

		//
		// Summary:
		//     Sets the value of a member property.
		//
		// Parameters:
		//   Value:
		//     New value for the property.
		public override void SetProductId(long value)
		{
			this.ProductId = value;
			if (this.ProductId > 0 && this.ProductInfo != null && this.ProductInfo.IsMTGProduct)
			{
				ScheduleSourceCode = "MTG";
				ReservationStatusCode = "MEETING";
			}
		}

		// Summary:
		//     Determines whether the room can be assigned for the current start and end dates,
		//     adding a validation issue when it is already blocked.
		public virtual void IsRoomAssignmentValid()
		{
			Model.MeetingRoomScheduleMasters conflictingRooms = (Model.MeetingRoomScheduleMasters)Global.GetCollection(BusinessContext, NamespaceEnum.MeetingInfo, "MeetingRoomScheduleMasters");

			// Unchanged bookings are not checked again, so existing data does not raise issues on
			// every validate.
			if (this.ObjectState == BusinessObjectState.NoChange)
			{
				return;
			}

			// First pass looks at unsaved siblings in the same collection, which are not in the
			// database yet.
			foreach (Model.MeetingRoomScheduleMaster masterRoom in this.Container)
			{
				if (masterRoom.MeetingRoomScheduleMasterId != this.MeetingRoomScheduleMasterId &&
					this.ParentObject != null &&
					String.Equals(masterRoom.FacilityMasterCustomer, FacilityMasterCustomer) &&
					masterRoom.FacilitySubCustomer == FacilitySubCustomer &&
					String.Equals(masterRoom.FacilityRoomID, FacilityRoomID) &&
					((this.ParentObject is Model.ProductMeeting && ((Model.ProductMeeting)this.ParentObject).RoomScheduleMasters != null) ||
					(this.ParentObject is Model.MeetingProductLocation && ((Model.MeetingProductLocation)this.ParentObject).RoomScheduleMasters != null)))
				{
					// Each window here is widened by its own booking's set-up and breakdown times.
					// The check is a half-open interval test, so a window that starts
					// exactly when the other one ends does not clash.
					bool isNewDatesValidated = (((StartDate.AddMinutes(-SetupTime) >= masterRoom.StartDate.AddMinutes(-masterRoom.SetupTime)) && (StartDate.AddMinutes(-SetupTime) < masterRoom.EndDate.AddMinutes(masterRoom.BreakdownTime))) || ((masterRoom.StartDate.AddMinutes(-masterRoom.SetupTime) >= StartDate.AddMinutes(-SetupTime)) && (masterRoom.StartDate.AddMinutes(-masterRoom.SetupTime) < EndDate.AddMinutes(BreakdownTime)))) ? true : false;

					if (isNewDatesValidated)
					{
						// The message arguments describe the conflicting booking. A booking with
						// ProductId 0 is reported as "facility" rather than by a product name.
						ValidationIssues.Assert(true, new IssueBase("MTG_ROOM_ALREADY_BLOCKED_ISSUE", this, string.Empty,
									new string[] { FacilityRoomID, masterRoom.ProductId == 0 ? "facility" : masterRoom.ProductInfo.ShortName, StartDate.AddMinutes(-1 * Room.DefaultSetUpTime).ToString(), EndDate.AddMinutes(Room.DefaultBreakDownTime).ToString() }));

						// Stops at the first clash, so at most one room-blocked issue is raised
						// per booking.
						return;
					}
				}
			}

			// No sibling in the collection clashes, so any earlier issue is cleared before the
			// stored bookings are checked.
			ValidationIssues.Assert(false, new IssueBase("MTG_ROOM_ALREADY_BLOCKED_ISSUE", this, string.Empty));

			conflictingRooms.Filter.Add("FacilityMasterCustomer", this.FacilityMasterCustomer);
			conflictingRooms.Filter.Add("FacilitySubCustomer", this.FacilitySubCustomer.ToString());
			conflictingRooms.Fill();

			// If the customer has no stored bookings, the issue cleared above stays cleared.
			if (conflictingRooms.Count == 0)
			{
				return;
			}

			foreach (Model.MeetingRoomScheduleMaster alreadyBlockedAlsoRoom in conflictingRooms)
			{
				// Only unchanged stored rows are compared here. Pending edits are already covered
				// by the loop over the in-memory collection.
				if (alreadyBlockedAlsoRoom.ObjectState == BusinessObjectState.NoChange && alreadyBlockedAlsoRoom.FacilityRoomID == FacilityRoomID)
				{
					if (this.ParentObject is Model.ProductMeeting && ((Model.ProductMeeting)this.ParentObject).RoomScheduleMasters != null ||
						this.ParentObject is Model.MeetingProductLocation && ((Model.MeetingProductLocation)this.ParentObject).RoomScheduleMasters != null)
					{
						// Two windows clash when either one begins inside the other. For example,
						// this booking runs 10:00–12:00 with 30 minutes of set-up and 15 of
						// breakdown, so its window is 09:30–12:15. A stored booking of 12:30–14:00
						// with 30 minutes of set-up begins its window at 12:00, which is before
						// 12:15, so the room counts as blocked.
						bool isNewDatesValidated = (((StartDate.AddMinutes(-SetupTime) >= alreadyBlockedAlsoRoom.StartDate.AddMinutes(-alreadyBlockedAlsoRoom.SetupTime)) && (StartDate.AddMinutes(-SetupTime) < alreadyBlockedAlsoRoom.EndDate.AddMinutes(alreadyBlockedAlsoRoom.BreakdownTime))) || ((alreadyBlockedAlsoRoom.StartDate.AddMinutes(-alreadyBlockedAlsoRoom.SetupTime) >= StartDate.AddMinutes(-SetupTime)) && (alreadyBlockedAlsoRoom.StartDate.AddMinutes(-alreadyBlockedAlsoRoom.SetupTime) < EndDate.AddMinutes(BreakdownTime)))) ? true : false;
						// A stored row with the same id is this booking itself, already saved, so
						// it must not count as a clash.
						if (isNewDatesValidated && alreadyBlockedAlsoRoom.MeetingRoomScheduleMasterId != this.MeetingRoomScheduleMasterId)
						{
							ValidationIssues.Assert(true, new IssueBase("MTG_ROOM_ALREADY_BLOCKED_ISSUE", this, string.Empty,
							new string[] { alreadyBlockedAlsoRoom.FacilityRoomID, alreadyBlockedAlsoRoom.ProductId == 0 ? "facility" : alreadyBlockedAlsoRoom.ProductInfo.ShortName, alreadyBlockedAlsoRoom.StartDate.AddMinutes(-1 * Room.DefaultSetUpTime).ToString(), alreadyBlockedAlsoRoom.EndDate.AddMinutes(Room.DefaultBreakDownTime).ToString() }));

							return;
						}
					}
				}
			}

			ValidationIssues.Assert(false, new IssueBase("MTG_ROOM_ALREADY_BLOCKED_ISSUE", this, string.Empty));
		}

		public virtual void PropagateDatesToFoodAndOptions()
		{
		}

		//
		//     Adds a new MeetingRoomScheduleDetail to the collecton along the specified product
		//     schedule route.
		public override Model.MeetingRoomScheduleDetail AddScheduleDetail(long ProductId)
		{
			Model.MeetingRoomScheduleDetail scheduleDetail = null;
			// Returns null for deleted bookings, a product id of zero or less, or an empty master
			// customer. Callers must handle a null result.
			if (this.ObjectState != BusinessObjectState.Deleted && ProductId > 0 && this.FacilityMasterCustomer.Length > 0)
			{
				scheduleDetail = this.FacilityScheduleDetails.Add();
				scheduleDetail.ProductId = ProductId;
				scheduleDetail.FacilityMasterCustomer = this.FacilityMasterCustomer;
				scheduleDetail.FacilitySubCustomer = this.FacilitySubCustomer;
				scheduleDetail.FacilityRoomId = FacilityRoomID;
				scheduleDetail.StartDate = this.StartDate;
				scheduleDetail.EndDate = this.EndDate;
			}

			return scheduleDetail;
		}
		#endregion
	}
}
