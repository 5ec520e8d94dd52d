using System;
using System.Runtime.Serialization;
using Milerel.Logging;

namespace Milerel.API.Community.CommunityInfo
{
    /// <summary>
    /// Represents the Community Usr_OrderCpart Details 
    /// </summary>
    [Serializable]
    public class DRATATIXCccOrderParticipation : Milerel.API.Generated.CommunityInfo.DRATATIXCccOrderParticipation
    {
        #region Constructors
        public DRATATIXCccOrderParticipation(SerializationInfo info, StreamingContext context) : base(info, context) { }

        public DRATATIXCccOrderParticipation()
            : base()
        {}

        public DRATATIXCccOrderParticipation(Milerel.API.Core.BusinessObjectCollection Container )
            :base(Container)
        {}

        public DRATATIXCccOrderParticipation(Milerel.API.Core.BusinessObjectCollection Container , System.Data.DataRow Row)
            : base (Container,Row)
        {}

        public DRATATIXCccOrderParticipation(Milerel.API.Core.Schema Schema)
            :base(Schema)
        {}
        #endregion

        #region Before Save

        /************  EXTENDED DRATATIXCccOrderParticipation.Validate ******************/
        // Milerel.Community defines a Validate(...) method in a partial class. 
        // We may extend the functionality of Validate since this method is never exposed to iWay client.
        private static Logger _logger = LogManager.GetLogger("Milerel.API.Community");

        /// <summary>
        /// This method allows extending validate function defined in Milerel.API.Community.CommunityInfo.DRATATIXCccOrderParticipation Partial class.
        /// It calls base.Validate to perform default validations defined in Milerel.API.Community.CommunityInfo.DRATATIXCccOrderParticipation Partial class.
        /// It contains extended logic specific to extended usage of Milerel.
        /// This method allows performing additional Class Level Validations.
        /// </summary> 
        public override void Validate()
        {
            _logger.Debug("Start method: Validate");
            int iNumSessionsToBeRemoved;

            // A value that does not parse becomes 0, so it fails against any minimum above zero.
            int.TryParse(this.CmtNumberOfSessions, out iNumSessionsToBeRemoved);

            // The issue is raised when the chosen session count is below the program minimum; a
            // count equal to the minimum passes.
            base.ValidationIssues.Assert((iNumSessionsToBeRemoved < this.DRATATIXMinSession), new Core.Validation.IssueBase("GENERIC_ERROR_ISSUE", this, null, new[] {"Number of session selected is less than the minimum number of session identified at Program."})); 
            _logger.Debug("End method: Validate");
            /********* Call Codegenerated Validate method to perform all the default validations ********/
            base.Validate();

        }
        #endregion BeforeSave
    }
}
