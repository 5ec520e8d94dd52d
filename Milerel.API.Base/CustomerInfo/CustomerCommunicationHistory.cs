using System;
using System.Data;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using TIMSS.Common;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.Logging;

// Default any assembly tags here

namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>
    /// Communication history business object. A record cannot be deleted, because CanDelete always
    /// returns false.
    /// </summary>
    [Serializable()]
    public class CustomerCommunicationHistory : Milerel.API.Generated.CustomerInfo.CustomerCommunicationHistory
	{
        #region Serialization

        /// <summary>
        /// CustomerCommunicationHistory derived constructor that supports serialization
        /// </summary>
        /// <param name="info">SerializationInfo</param>
        /// <param name="context">StreamingContext</param>
		public CustomerCommunicationHistory(SerializationInfo info, StreamingContext context) : base(info, context)
		{
		}

        #endregion

        #region Constructors

        /// <summary>
        /// CustomerCommunicationHistory derived constructor
        /// </summary>
		public CustomerCommunicationHistory() : base()
		{
 		    // No implementation necessary
		}

		/// <summary>
        /// CustomerCommunicationHistory derived constructor
        /// </summary>
        /// <param name="Container"></param>
		public CustomerCommunicationHistory(BusinessObjectCollection Container) : base(Container)
		{
		}

		/// <summary>
        /// CustomerCommunicationHistory derived constructor
        /// </summary>
        /// <param name="Container"></param>
        /// <param name="Row"></param>
		public CustomerCommunicationHistory(BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
		{
		}

		/// <summary>
        /// CustomerCommunicationHistory derived constructor
        /// </summary>
        /// <param name="Schema"></param>
		public CustomerCommunicationHistory(Schema Schema) : base(Schema)
		{
		}

        #endregion

        #region Overridable Methods
        /// <summary>
        /// Override the Candelete method to return false db delete is needed if record is deleted
        /// </summary>
        public override bool CanDelete
        {
            get
            {
                // Always false, so no history record can be deleted through this object.
                return false;
            }
        }

        #endregion

        #region Other Methods
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");

        #endregion

    }
}
