using System;
using Milerel.API.Core;

namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>
    /// A collection of CustomerAddressView objects.
    /// </summary>
    [Serializable]
    public class CustomerAddressViewList : Generated.CustomerInfo.CustomerAddressViewList
    {
        /// <summary>
        /// Serialization constructor.
        /// </summary>
        /// <param name="info">Serialization info</param>
        /// <param name="context">Serialization context</param>
        public CustomerAddressViewList(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context) {}


        /// <summary>
        /// Create a new collection.
        /// </summary>
        public CustomerAddressViewList() : base() {}


        /// <summary>
        /// Create a new collection.
        /// </summary>
        public CustomerAddressViewList(string UserId, string OrgId, string OrgUnitId) : base(UserId, OrgId, OrgUnitId) {}


        /// <summary>
        /// Create a new collection.
        /// </summary>
        public CustomerAddressViewList(string Name, BusinessObject ParentObject) : base(Name, ParentObject) {}



    }
}
