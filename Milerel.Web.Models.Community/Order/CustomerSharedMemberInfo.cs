using Milerel.Web.Models.Shared;
using System;

namespace Milerel.Web.Models.Community.Order
{
    /// <summary>
    /// Holds the information related to customer shared member information for the selected order line      
    /// </summary>
    [Serializable]
    public class CustomerSharedMemberInfo : BaseSharedViewModel
    {
        /// <summary>
        /// Customer Name
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// Adult or Child
        /// </summary>
        public string Classification { get; set; }
        /// <summary>
        /// Member status as Inactive, Joining, Expired, Reinstating or Current
        /// </summary>
        public string Status { get; set; }

        /// <summary>
        /// MembershipStatus End Date String
        /// </summary>
        public string MemberStatusDateString { get; set; }

        /// <summary>
        /// MembershipStatus End Date String
        /// </summary>
        public string MemberStatusEndDateString { get; set; }
        
        /// <summary>
        /// The master customer id associated for which record exists for order line product
        /// </summary>
        public string MasterCustomerId { get; set; }

        /// <summary>
        /// The sub customer id to be  associated for which record exists for order line product
        /// </summary>
        public int SubCustomerId { get; set; }

        /// <summary>
        /// Type of the record as Member or Non-Member
        /// </summary>
        public string CustomerType { get; set; }
        /// <summary>
        /// Position of the row in the posted list; keep it in step with list order so model binding
        /// lines up.
        /// </summary>
        public int Index { get; set; }
    }
}
