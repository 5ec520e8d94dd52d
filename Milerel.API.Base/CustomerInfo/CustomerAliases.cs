using System;
using Milerel.API.Core;

namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>
    /// A collection of CustomerAlias objects.
    /// </summary>
    [Serializable]
    public class CustomerAliases : Generated.CustomerInfo.CustomerAliases
    {
        /// <summary>
        /// Serialization constructor.
        /// </summary>
        /// <param name="info">Serialization info</param>
        /// <param name="context">Serialization context</param>
        public CustomerAliases(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
        }
        /// <summary>
        /// Create a new collection.
        /// </summary>
        public CustomerAliases()
            : base()
        {
        }

        /// <summary>
        /// Create a new collection.
        /// </summary>
        public CustomerAliases(string UserId, string OrgId, string OrgUnitId)
            : base(UserId, OrgId, OrgUnitId)
        {
        }
        /// <summary>
        /// Create a new collection.
        /// </summary>
        public CustomerAliases(string Name, BusinessObject ParentObject)
            : base(Name, ParentObject)
        {
        }
    }
}
