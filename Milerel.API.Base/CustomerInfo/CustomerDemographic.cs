using System;
using System.Data;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using TIMSS.Enumerations;
using TIMSS.Common;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.Logging;

// Default any assembly tags here

namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>
    /// Demographic business object. It checks the UserD1 and UserD2 dates against each other.
    /// </summary>
    [Serializable()]
    public class CustomerDemographic : Milerel.API.Generated.CustomerInfo.CustomerDemographic
	{
        #region Serialization

        /// <summary>
        /// CustomerDemographic derived constructor that supports serialization
        /// </summary>
        /// <param name="info">SerializationInfo</param>
        /// <param name="context">StreamingContext</param>
		public CustomerDemographic(SerializationInfo info, StreamingContext context) : base(info, context)
		{
		}

        #endregion

        #region Constructors

        /// <summary>
        /// CustomerDemographic derived constructor
        /// </summary>
		public CustomerDemographic() : base()
		{
 		    // No implementation necessary
		}

		/// <summary>
        /// CustomerDemographic derived constructor
        /// </summary>
        /// <param name="Container"></param>
		public CustomerDemographic(BusinessObjectCollection Container) : base(Container)
		{
		}

		/// <summary>
        /// CustomerDemographic derived constructor
        /// </summary>
        /// <param name="Container"></param>
        /// <param name="Row"></param>
		public CustomerDemographic(BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
		{
		}

		/// <summary>
        /// CustomerDemographic derived constructor
        /// </summary>
        /// <param name="Schema"></param>
		public CustomerDemographic(Schema Schema) : base(Schema)
		{
		}
        #endregion

        #region Methods

        /// <summary>
        /// Virtual method which allows for business validation. This method is called
        /// once all required and field editor validations are passed.
        /// </summary>
        public override void Validate()
        {
            _logger.Debug("Start method: Validate");

            // Base validation runs first; the stale date issue is then removed, so only the check
            // below can add it again.
            base.Validate();

            //Remove VALUE_SHOULD_BE_GREATER_OR_EQUAL_ISSUE when user changes start date

            this.ValidationIssues.Remove(IssueBase.GetIssueKey("VALUE_SHOULD_BE_GREATER_OR_EQUAL_ISSUE", this, null));

            //Changed to UserD2 to be >= UserD1

            if (base.SourceRow["USER_D2"] != DBNull.Value)
            {
                // The check runs only when USER_D2 is not null in the source row. The issue is
                // raised when UserD1 is later than UserD2, so equal dates pass.
                this.ValidationIssues.Assert(UserD1 > UserD2, new IssueBase("VALUE_SHOULD_BE_GREATER_OR_EQUAL_ISSUE", this, string.Empty, new string[] { this.Schema["UserD2"].Caption, this.Schema["UserD1"].Caption }));
            }
            _logger.Debug("End method: Validate");
        }
        #endregion

        #region Other Methods
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Base");
        #endregion

    }
}
