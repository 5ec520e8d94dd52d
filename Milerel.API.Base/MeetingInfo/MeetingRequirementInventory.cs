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
	/// Represents the MeetingRequirementInventory logical object.
	/// </summary>
   [Serializable]
    public class  MeetingRequirementInventory : Milerel.API.Generated.MeetingInfo.MeetingRequirementInventory
   {
      #region Class Constructors

      /// <summary>
      /// Creates an instance of the Milerel.API.Generated.MeetingRequirementInventory class with a serialized data.
      /// </summary>
      /// <param name="info">The serialized object data to load that has already been fetched from storage. </param>
      /// <param name="context">The destination for the serialized object.</param>
      public MeetingRequirementInventory(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
		{
			// NOTE:
			// do not add any code here.  this constructor is called automatically by the
			// runtime when an object is deserialized.
		}

        /// <summary>
      /// Creates an instance of the Milerel.API.Generated.MeetingRequirementInventory class with default values.
      /// </summary>
        public MeetingRequirementInventory() : base()
		{
		}

        /// <summary>
      /// Creates an instance of the Milerel.API.Generated.MeetingRequirementInventory class with default values.
      /// </summary>
      /// <param name="Container">The BusinessObjectCollection container that will eventually contain this new instance of the Milerel.API.Generated.MeetingRequirementInventory class. </param>
        public MeetingRequirementInventory(Milerel.API.Core.BusinessObjectCollection Container) : base(Container)
		{
		}

        /// <summary>
      /// Creates an instance of the Milerel.API.Generated.MeetingRequirementInventory class for a new row in the Milerel.API.Core.BusinessObjectCollection container with default values.
      /// </summary>
      /// <param name="Container">The BusinessObjectCollection container that this will eventually be part of.</param>
      /// <param name="Row">The DataRow to use to populate this object.</param>
        public MeetingRequirementInventory(Milerel.API.Core.BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
		{
		}

		// <summary>
      /// Creates an instance of the Milerel.MeetingRequirementInventory class
      /// using properties from an existing Milerel.API.Core.Schema object.
      /// </summary>
      /// <param name="Schema">The Milerel.API.Core.Schema object to use for initialization.</param>
        public MeetingRequirementInventory(Milerel.API.Core.Schema Schema) : base(Schema) 
        {
        }

      #endregion Class Constructors



      #region Class Methods

      /// <summary>
      /// Sets expected defaults for MeetingRequirementInventory object and child objects.
      /// </summary>
      /// <remarks>
      ///   SetDefaults is an optional method and is called when necessary.
      ///   Overriding the SetDefaults() method is the best place to initialize
      ///   default values for the entity, its child entities, or populate
      ///   DropDowns.
      ///   
      ///   The method explicitly sets each MeetingRequirementInventoryId to a newly generated sequence number.
      ///   The method explicitly sets each CurrencyCode to the organization currency code.
      /// </remarks>
      public override void SetDefaults()
      {
         base.SetDefaults();
         // Each call draws a new sequence number. Calling SetDefaults again on the same object
         // consumes another id and replaces the previous one.
         this.MeetingRequirementInventoryId = Global.App.NextNumber(this.BusinessContext, "MTG_REQUIREMENT_INVENTORY", "MTG_REQUIREMENT_INVENTORY_ID");
        // Currency comes from the organization of the current business context.
        this.CurrencyCode = CachedApplicationOrganization.GetCachedData(this.BusinessContext, this.BusinessContext.OrgId).CurrencyCode;
        
      }

      #endregion Class Methods

   }
}
