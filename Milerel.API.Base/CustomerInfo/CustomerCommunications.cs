using System;
using Milerel.API.Core;

namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>
    /// A collection of CustomerCommunication objects.
    /// </summary>
    [Serializable]
    public class CustomerCommunications : Generated.CustomerInfo.CustomerCommunications
    {
        /// <summary>
        /// Serialization constructor.
        /// </summary>
        /// <param name="info">Serialization info</param>
        /// <param name="context">Serialization context</param>
        public CustomerCommunications(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
        }
        /// <summary>
        /// Create a new collection.
        /// </summary>
        public CustomerCommunications()
            : base()
        {
        }

        /// <summary>
        /// Create a new collection.
        /// </summary>
        public CustomerCommunications(string UserId, string OrgId, string OrgUnitId)
            : base(UserId, OrgId, OrgUnitId)
        {
        }
        /// <summary>
        /// Create a new collection.
        /// </summary>
        public CustomerCommunications(string Name, BusinessObject ParentObject)
            : base(Name, ParentObject)
        {
        }
    }
}
