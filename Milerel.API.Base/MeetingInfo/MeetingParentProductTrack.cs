using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.MeetingInfo;
using Milerel.API.Generated.GlobalDataCacheInfo;
using System;
using System.Data;
using TIMSS.API.Core;
using TIMSS.Enumerations;
using System.Data.Common;
using System.Data.SqlClient;
using System.Linq;
using TIMSS.Common;

namespace Milerel.API.Base.MeetingInfo
{
   /// <summary>
   /// Represents the MeetingParentProductTrack logical object.
   /// </summary>
   [Serializable]
    public class  MeetingParentProductTrack : Milerel.API.Generated.MeetingInfo.MeetingParentProductTrack
   {
      #region Class Constructors

      /// <summary>
      /// Creates an instance of the Milerel.API.Generated.MeetingParentProductTrack class with a serialized data.
      /// </summary>
      /// <param name="info">The serialized object data to load that has already been fetched from storage. </param>
      /// <param name="context">The destination for the serialized object.</param>
      public MeetingParentProductTrack(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
		{
			// NOTE:
			// do not add any code here.  this constructor is called automatically by the
			// runtime when an object is deserialized.
		}

        /// <summary>
      /// Creates an instance of the Milerel.API.Generated.MeetingParentProductTrack class with default values.
      /// </summary>
        public MeetingParentProductTrack() : base()
		{
		}

        /// <summary>
      /// Creates an instance of the Milerel.API.Generated.MeetingParentProductTrack class with default values.
      /// </summary>
      /// <param name="Container">The BusinessObjectCollection container that will eventually contain this new instance of the Milerel.API.Generated.MeetingParentProductTrack class. </param>
        public MeetingParentProductTrack(Milerel.API.Core.BusinessObjectCollection Container) : base(Container)
		{
		}

        /// <summary>
      /// Creates an instance of the Milerel.API.Generated.MeetingParentProductTrack class for a new row in the Milerel.API.Core.BusinessObjectCollection container with default values.
      /// </summary>
      /// <param name="Container">The BusinessObjectCollection container that this will eventually be part of.</param>
      /// <param name="Row">The DataRow to use to populate this object.</param>
        public MeetingParentProductTrack(Milerel.API.Core.BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
		{
		}

		// <summary>
      /// Creates an instance of the Milerel.MeetingParentProductTrack class
      /// using properties from an existing Milerel.API.Core.Schema object.
      /// </summary>
      /// <param name="Schema">The Milerel.API.Core.Schema object to use for initialization.</param>
        public MeetingParentProductTrack(Milerel.API.Core.Schema Schema) : base(Schema) 
        {
        }

      #endregion Class Constructors



      #region Class Methods

      /// <summary>
      /// This is used as a access modifier(incomplete) to prevent user from changing the value.
      /// </summary>
      /// <param name="value"></param>
      public override void SetSessionTrackCode(string value)
        {
            // The session summary is seeded from the track code only on new records. Existing
            // summaries keep any user edits.
            base.SessionTrackCode = value;
            if (IsNewObjectFlag)
            {
                SessionSummary = base.SessionTrackCode;
            }
        }

    /// <summary>
    ///   Method to prevent the removal of this record, as it may contain required information.
    /// </summary>
    public override bool CanDelete
    {
      get
      {
            // A track cannot be removed while any session product under this parent product still
            // uses the same track code. This runs a database fill on every read of the property.
            MeetingSessionProductTracks oMeetingSessionProductTracks = (MeetingSessionProductTracks) Global.GetCollection(this.BusinessContext, NamespaceEnum.MeetingInfo, "MeetingSessionProductTracks");
            oMeetingSessionProductTracks.FillMode = CollectionFillModeEnum.CollectionFillMode_Populate;
            oMeetingSessionProductTracks.Filter.Add("ParentProductId", ProductId.ToString());
            oMeetingSessionProductTracks.Filter.Add("SessionTrackCode", SessionTrackCode);
            oMeetingSessionProductTracks.Fill();
            // Clears any earlier issue first, so a successful check leaves no stale blocking
            // issue.
            ValidationIssues.Assert(false, new IssueBase("MTG_CANNOT_DELETE_PARENT_PRODUCT_SESSION_TRACK_ISSUE", this, string.Empty));
            if (oMeetingSessionProductTracks.Count > 0)
            {
                ValidationIssues.Assert(true, new IssueBase("MTG_CANNOT_DELETE_PARENT_PRODUCT_SESSION_TRACK_ISSUE", this, string.Empty));
                return false;
            }
            else
            {
                return base.CanDelete;
            }
      }
   }

      #endregion Class Methods

   }
}
