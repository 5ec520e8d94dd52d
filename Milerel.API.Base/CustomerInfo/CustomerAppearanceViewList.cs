using System;
using Milerel.API.Core;

namespace Milerel.API.Base.CustomerInfo
{
    /// <summary>
    /// A collection of CustomerAppearanceView objects.
    /// </summary>
    [Serializable]
    public class CustomerAppearanceViewList : Generated.CustomerInfo.CustomerAppearanceViewList
    {
        /// <summary>
        /// Serialization constructor.
        /// </summary>
        /// <param name="info">Serialization info</param>
        /// <param name="context">Serialization context</param>
        public CustomerAppearanceViewList(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context) {}


        /// <summary>
        /// Create a new collection.
        /// </summary>
        public CustomerAppearanceViewList() : base() {}


        /// <summary>
        /// Create a new collection.
        /// </summary>
        public CustomerAppearanceViewList(string UserId, string OrgId, string OrgUnitId) : base(UserId, OrgId, OrgUnitId) {}


        /// <summary>
        /// Create a new collection.
        /// </summary>
        public CustomerAppearanceViewList(string Name, BusinessObject ParentObject) : base(Name, ParentObject) {}



    }
}
