/*
 * Wraps the generated CommitteeStructureDetail as a serializable subclass whose five constructors
 * all pass straight to the matching base constructors and add no behaviour of their own.
 */
using System;
using System.Runtime.Serialization;
using System.Data;
using Milerel.API.Core;
using Milerel.API.Generated.CommitteeInfo;
using TIMSS.Enumerations;
using Milerel.DataAccess;
using Milerel.Logging;

namespace Milerel.API.Base.CommitteeInfo
{
    [Serializable]
    public class CommitteeStructureDetail : Milerel.API.Generated.CommitteeInfo.CommitteeStructureDetail
    {
        #region constructors

        /// <summary>
        /// Deserialization constructor, which lets instances marked Serializable be rebuilt from a
        /// SerializationInfo stream.
        /// </summary>
        public CommitteeStructureDetail(SerializationInfo info, StreamingContext context) : base(info, context) { }

        public CommitteeStructureDetail() : base() { }

        public CommitteeStructureDetail(BusinessObjectCollection Container) : base(Container) { }

        public CommitteeStructureDetail(BusinessObjectCollection Container, DataRow Row) : base(Container, Row) { }

        public CommitteeStructureDetail(Schema Schema) : base(Schema) { }

        #endregion

        #region Member variables

        /// <summary>
        /// Shared by all instances, because it is static.
        /// </summary>
        static Logger logger = LogManager.GetLogger("Milerel.API.Base");

        #endregion

        #region Enumurations

        /// <summary>
        /// Private to this class, so no outside code can use these three values.
        /// </summary>
        enum CommitteeMembershipEnum
        {
            Past = 0,
            Current = 1,
            Future = 2
        }

        #endregion
    }
}
