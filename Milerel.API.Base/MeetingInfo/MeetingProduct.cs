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
	/// Represents the MeetingProduct logical object.
	/// </summary>
   [Serializable]
    public class  MeetingProduct : Milerel.API.Generated.MeetingInfo.MeetingProduct
   {
      #region Class Constructors

      /// <summary>
      /// Creates an instance of the Milerel.API.Generated.MeetingProduct class with a serialized data.
      /// </summary>
      /// <param name="info">The serialized object data to load that has already been fetched from storage. </param>
      /// <param name="context">The destination for the serialized object.</param>
      public MeetingProduct(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context)
		{
			// NOTE:
			// do not add any code here.  this constructor is called automatically by the
			// runtime when an object is deserialized.
		}

        /// <summary>
      /// Creates an instance of the Milerel.API.Generated.MeetingProduct class with default values.
      /// </summary>
        public MeetingProduct() : base()
		{
		}

        /// <summary>
      /// Creates an instance of the Milerel.API.Generated.MeetingProduct class with default values.
      /// </summary>
      /// <param name="Container">The BusinessObjectCollection container that will eventually contain this new instance of the Milerel.API.Generated.MeetingProduct class. </param>
        public MeetingProduct(Milerel.API.Core.BusinessObjectCollection Container) : base(Container)
		{
		}

        /// <summary>
      /// Creates an instance of the Milerel.API.Generated.MeetingProduct class for a new row in the Milerel.API.Core.BusinessObjectCollection container with default values.
      /// </summary>
      /// <param name="Container">The BusinessObjectCollection container that this will eventually be part of.</param>
      /// <param name="Row">The DataRow to use to populate this object.</param>
        public MeetingProduct(Milerel.API.Core.BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
		{
		}

		// <summary>
      /// Creates an instance of the Milerel.MeetingProduct class
      /// using properties from an existing Milerel.API.Core.Schema object.
      /// </summary>
      /// <param name="Schema">The Milerel.API.Core.Schema object to use for initialization.</param>
        public MeetingProduct(Milerel.API.Core.Schema Schema) : base(Schema) 
        {
        }

      #endregion Class Constructors


   }
}
