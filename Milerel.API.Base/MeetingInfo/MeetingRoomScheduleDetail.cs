using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using Milerel.API.Generated.MeetingInfo;
using System;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using System.Linq;
using TIMSS.API.Core;
using TIMSS.Enumerations;

namespace Milerel.API.Base.MeetingInfo
{
	/// <summary>
	/// Represents the MeetingRoomScheduleDetail logical object.
	/// </summary>
	[Serializable]
	public class MeetingRoomScheduleDetail : Milerel.API.Generated.MeetingInfo.MeetingRoomScheduleDetail
	{
		#region Class Constructors

		/// <summary>
		/// Creates an instance of the Milerel.API.Generated.MeetingRoomScheduleDetail class with a serialized data.
		/// </summary>
		/// <param name="info">The serialized object data to load that has already been fetched from storage. </param>
		/// <param name="context">The destination for the serialized object.</param>
		public MeetingRoomScheduleDetail(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
		{
			// NOTE:
			// do not add any code here.  this constructor is called automatically by the
			// runtime when an object is deserialized.
		}

		/// <summary>
		/// Creates an instance of the Milerel.API.Generated.MeetingRoomScheduleDetail class with default values.
		/// </summary>
		public MeetingRoomScheduleDetail() : base()
		{
		}

		/// <summary>
		/// Creates an instance of the Milerel.API.Generated.MeetingRoomScheduleDetail class with default values.
		/// </summary>
		/// <param name="Container">The BusinessObjectCollection container that will eventually contain this new instance of the Milerel.API.Generated.MeetingRoomScheduleDetail class. </param>
		public MeetingRoomScheduleDetail(Milerel.API.Core.BusinessObjectCollection Container) : base(Container)
		{
		}

		/// <summary>
		/// Creates an instance of the Milerel.API.Generated.MeetingRoomScheduleDetail class for a new row in the Milerel.API.Core.BusinessObjectCollection container with default values.
		/// </summary>
		/// <param name="Container">The BusinessObjectCollection container that this will eventually be part of.</param>
		/// <param name="Row">The DataRow to use to populate this object.</param>
		public MeetingRoomScheduleDetail(Milerel.API.Core.BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
		{
		}

		// <summary>
		/// Creates an instance of the Milerel.MeetingRoomScheduleDetail class
		/// using properties from an existing Milerel.API.Core.Schema object.
		/// </summary>
		/// <param name="Schema">The Milerel.API.Core.Schema object to use for initialization.</param>
		public MeetingRoomScheduleDetail(Milerel.API.Core.Schema Schema) : base(Schema)
		{
		}

		#endregion Class Constructors

		/// <summary>
		/// Performs the extra validations that are not accomplished with the DataDictionary settings.
		/// </summary>
		public override void Validate()
		{
			// Deleted rows are not checked for conflicts. When the room is free, any earlier
			// conflict issue is cleared. A conflict is raised inside IsRoomAssignmentValid.
			if (ObjectState != TIMSS.Enumerations.BusinessObjectState.Deleted)
			{
				if (IsRoomAssignmentValid())
				{
					ValidationIssues.Assert(false, new IssueBase("MTG_ROOM_ALREADY_BLOCKED_ISSUE", this, string.Empty));
				}
			}
		}

		/// <summary>
		/// This method validates that a Room is not already blocked in another session.
		/// </summary>
		/// <returns>Returns true if the room selected assignments are valid, false otherwise.</returns>
		public virtual bool IsRoomAssignmentValid()
		{
			// Deleted objects return before the query is run, so new and saved schedule rows are checked
			// against the other bookings of the same facility room.
			MeetingRoomScheduleDetails oRoomScheduleDetails = (MeetingRoomScheduleDetails)Global.GetCollection(this.BusinessContext, NamespaceEnum.MeetingInfo, "MeetingRoomScheduleDetails");

			//No need for validation, if object state is DELETED
			if (ObjectState == TIMSS.Enumerations.BusinessObjectState.Deleted)
			{
				return true;
			}

			oRoomScheduleDetails.Filter.Add("FacilityMasterCustomer", FacilityMasterCustomer);
			oRoomScheduleDetails.Filter.Add("FacilitySubCustomer", FacilitySubCustomer.ToString());
			oRoomScheduleDetails.Filter.Add("FacilityRoomId", FacilityRoomId);
			// Excludes this row itself, so a booking never conflicts with its own stored version.
			if (!IsNewObjectFlag)
				oRoomScheduleDetails.Filter.Add("MeetingRoomScheduleDetailId", QueryOperatorEnum.NotEqual, MeetingRoomScheduleDetailId.ToString());


			oRoomScheduleDetails.Fill();

			if (oRoomScheduleDetails.Count == 0)
			{
				return true;
			}

			foreach (MeetingRoomScheduleDetail oRoomSchedule in oRoomScheduleDetails)
			{
				// Each booking is widened by setup before the start and breakdown after the end.
				// Two bookings conflict unless one widened span ends at or before the other
				// begins. Example: this booking runs 10:00–11:00 with 15 minutes of breakdown, and
				// the other runs 11:30 with 30 minutes of setup. The spans are then 11:15 and
				// 11:00, so the bookings overlap. Only the first conflict found is reported.
				if (!((this.EndDate.AddMinutes(BreakdownTime) <= oRoomSchedule.StartDate.AddMinutes(-oRoomSchedule.SetupTime))
				   || (this.StartDate.AddMinutes(-SetupTime) >= oRoomSchedule.EndDate.AddMinutes(oRoomSchedule.BreakdownTime))))
				{
					ValidationIssues.Assert(true, new IssueBase("MTG_ROOM_ALREADY_BLOCKED_ISSUE", this, string.Empty, new string[] { oRoomSchedule.FacilityRoomId, oRoomSchedule.ProductInfo.ShortName, oRoomSchedule.StartDate.AddMinutes(-oRoomSchedule.SetupTime).ToString(), oRoomSchedule.EndDate.AddMinutes(oRoomSchedule.BreakdownTime).ToString() }));
					return false;
				}
			}
			return true;
		}
	}
}
