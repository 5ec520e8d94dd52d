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
	/// Represents the MeetingRequirementActual logical object.
	/// </summary>
   [Serializable]
    public class  MeetingRequirementActual : Milerel.API.Generated.MeetingInfo.MeetingRequirementActual
   {
      #region Class Constructors

      /// <summary>
      /// Creates an instance of the Milerel.API.Generated.MeetingRequirementActual class with a serialized data.
      /// </summary>
      /// <param name="info">The serialized object data to load that has already been fetched from storage. </param>
      /// <param name="context">The destination for the serialized object.</param>
      public MeetingRequirementActual(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
		{
			// NOTE:
			// do not add any code here.  this constructor is called automatically by the
			// runtime when an object is deserialized.
		}

        /// <summary>
      /// Creates an instance of the Milerel.API.Generated.MeetingRequirementActual class with default values.
      /// </summary>
        public MeetingRequirementActual() : base()
		{
		}

        /// <summary>
      /// Creates an instance of the Milerel.API.Generated.MeetingRequirementActual class with default values.
      /// </summary>
      /// <param name="Container">The BusinessObjectCollection container that will eventually contain this new instance of the Milerel.API.Generated.MeetingRequirementActual class. </param>
        public MeetingRequirementActual(Milerel.API.Core.BusinessObjectCollection Container) : base(Container)
		{
		}

        /// <summary>
      /// Creates an instance of the Milerel.API.Generated.MeetingRequirementActual class for a new row in the Milerel.API.Core.BusinessObjectCollection container with default values.
      /// </summary>
      /// <param name="Container">The BusinessObjectCollection container that this will eventually be part of.</param>
      /// <param name="Row">The DataRow to use to populate this object.</param>
        public MeetingRequirementActual(Milerel.API.Core.BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
		{
		}

		// <summary>
      /// Creates an instance of the Milerel.MeetingRequirementActual class
      /// using properties from an existing Milerel.API.Core.Schema object.
      /// </summary>
      /// <param name="Schema">The Milerel.API.Core.Schema object to use for initialization.</param>
        public MeetingRequirementActual(Milerel.API.Core.Schema Schema) : base(Schema) 
        {
        }

      #endregion Class Constructors



      #region Class Methods

      /// <summary>
      /// Sets expected defaults for MeetingRequirementActual object and child objects.
      /// </summary>
      /// <remarks>
      ///   SetDefaults is an optional method and is called when necessary.
      ///   Overriding the SetDefaults() method is the best place to initialize
      ///   default values for the entity, its child entities, or populate
      ///   DropDowns.
      ///   
      ///   The method explicitly sets each MeetingRequirementActualId to a newly generated sequence number.
      ///   The method explicitly sets each CurrencyCode to the organization currency code.
      /// </remarks>
      public override void SetDefaults()
      {
         base.SetDefaults();
         // Each call draws a new sequence number. Calling SetDefaults again on the same object
         // consumes another id and replaces the previous one.
         this.MeetingRequirementActualId = Global.App.NextNumber(this.BusinessContext, "MTG_REQUIREMENT_ACTUAL", "MTG_REQUIREMENT_ACTUAL_ID");
        // Currency comes from the organization of the current business context, not from the
        // meeting product.
        this.CurrencyCode = CachedApplicationOrganization.GetCachedData(this.BusinessContext, this.BusinessContext.OrgId).CurrencyCode;
        
      }

      /// <summary>
      /// This method Sets the MeetingRequirementActual EndDate and validates overlapping of Enddate with MeetingProduct End date
      /// </summary>
      /// <param name="value">MeetingRequirementActual EndDate.</param>
      public override void SetEndDate(System.DateTime value)
      {
        #region Begin standard property logic
        // The base setter is bypassed, so the validation below runs exactly once per change.
        // Validation is skipped when the date is unchanged.
        System.DateTime original_Value = EndDate;
        base.EndDate = value;
        #endregion

        #region Standard verification logic
        //End Date verification
        if (original_Value != value)
        {
            // Validate 
            ValidateSessionRequirementIsOutsideMeetingDatesIssue(value, original_Value, "End Date");
        }
        #endregion
      }

      /// <summary>
      /// PropertyCaption selects the check and must be exactly "Start Date" or "End Date". Any
      /// other caption never raises the issue. An out-of-range value is reverted to OriginalValue
      /// after the issue is raised. Requires ProductInfo.MeetingProduct to be loaded.
      /// </summary>
      public virtual void ValidateSessionRequirementIsOutsideMeetingDatesIssue(DateTime Value, DateTime OriginalValue, string PropertyCaption)
      {
          #region MeetingRequirementActualInsideMeetingDates
          // This method validates that a Meeting Requirement Actual Record is between Meeting Product dates
          bool SessionRequirementIsOffProductDates = false;
          string SessionRequirementIsOffProductDatesIssue = String.Empty;

          // Bounds are inclusive. A start equal to the product start, or an end equal to the
          // product end, is accepted.
          SessionRequirementIsOffProductDates = (String.Equals(PropertyCaption, "Start Date") && Value < this.ProductInfo.MeetingProduct.StartDate) ||
                                                (String.Equals(PropertyCaption, "End Date") && Value > this.ProductInfo.MeetingProduct.EndDate);
          ValidationIssues.Assert(SessionRequirementIsOffProductDates, new IssueBase("MTG_SESSION_REQUIREMENT_IS_OUTSIDE_MEETING_DATES_ISSUE", this, string.Empty));
          if (SessionRequirementIsOffProductDates)
          {
              if (String.Equals(PropertyCaption, "Start Date"))
              {
                  StartDate = OriginalValue;
              }
              else if (String.Equals(PropertyCaption, "End Date"))
              {
                  // This assignment goes through the EndDate property, not SetEndDate. If it
                  // routes back into SetEndDate, the original value is inside the range, so the
                  // revert does not loop.
                  EndDate = OriginalValue;
              }
          }
          #endregion
      }

      #endregion Class Methods

   }
}
