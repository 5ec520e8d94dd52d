using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.MeetingInfo;
using System;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using System.Linq;
using TIMSS.API.Core;
using TIMSS.Enumerations;
using Milerel.API.Generated.CustomerInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
namespace Milerel.API.Base.MeetingInfo
{
	/// <summary>
	/// Represents the MeetingRoomCapacity logical object.
	/// </summary>
   [Serializable]
    public class  MeetingRoomCapacity : Milerel.API.Generated.MeetingInfo.MeetingRoomCapacity
   {
      #region Class Constructors

      /// <summary>
      /// Creates an instance of the Milerel.API.Generated.MeetingRoomCapacity class with a serialized data.
      /// </summary>
      /// <param name="info">The serialized object data to load that has already been fetched from storage. </param>
      /// <param name="context">The destination for the serialized object.</param>
      public MeetingRoomCapacity(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
		{
			// NOTE:
			// do not add any code here.  this constructor is called automatically by the
			// runtime when an object is deserialized.
		}

        /// <summary>
      /// Creates an instance of the Milerel.API.Generated.MeetingRoomCapacity class with default values.
      /// </summary>
        public MeetingRoomCapacity() : base()
		{
		}

        /// <summary>
      /// Creates an instance of the Milerel.API.Generated.MeetingRoomCapacity class with default values.
      /// </summary>
      /// <param name="Container">The BusinessObjectCollection container that will eventually contain this new instance of the Milerel.API.Generated.MeetingRoomCapacity class. </param>
        public MeetingRoomCapacity(Milerel.API.Core.BusinessObjectCollection Container) : base(Container)
		{
		}

        /// <summary>
      /// Creates an instance of the Milerel.API.Generated.MeetingRoomCapacity class for a new row in the Milerel.API.Core.BusinessObjectCollection container with default values.
      /// </summary>
      /// <param name="Container">The BusinessObjectCollection container that this will eventually be part of.</param>
      /// <param name="Row">The DataRow to use to populate this object.</param>
        public MeetingRoomCapacity(Milerel.API.Core.BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
		{
		}

		// <summary>
      /// Creates an instance of the Milerel.MeetingRoomCapacity class
      /// using properties from an existing Milerel.API.Core.Schema object.
      /// </summary>
      /// <param name="Schema">The Milerel.API.Core.Schema object to use for initialization.</param>
        public MeetingRoomCapacity(Milerel.API.Core.Schema Schema) : base(Schema) 
        {
        }

      #endregion Class Constructors


        #region Method
        /// <summary>
        /// Determines whether the current object can be deleted.
        /// </summary>
        /// <returns>Returns true if the object can be deleted, false otherwise.</returns>
      public override bool CanDelete
      {
            // A capacity cannot be removed while room masters still reference it. The issue is
            // cleared on every other path, including when base.CanDelete already refused.
            get
            {
                bool validation = base.CanDelete;

                // Expand() loads the related room masters, so the count reflects stored rows and
                // not just what is already in memory.
                if (validation && RoomMasters != null && RoomMasters.Expand().Count > 0)
                {
                    validation = false;
                    ValidationIssues.Assert(true, new IssueBase("MTG_FACILITY_SCHEDULE_ALREADY_EXISTS_ISSUE", this, string.Empty));
                }
                else
                {
                    ValidationIssues.Assert(false, new IssueBase("MTG_FACILITY_SCHEDULE_ALREADY_EXISTS_ISSUE", this, string.Empty));
                }
                return validation;
            }
        }
        #endregion
   }
}
