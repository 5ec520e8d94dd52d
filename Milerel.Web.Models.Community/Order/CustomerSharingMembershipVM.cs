using System;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;

namespace Milerel.Web.Models.Community.Order
{
    /// <summary>
    /// One person who shares a membership, as one row in the sharing list.
    /// </summary>
    [Serializable]
    public class CustomerSharingMembershipVM : BaseSharedViewModel
    {
        /// <summary>
        /// The master customer id associated for which record exitst for order line product(Facility)
        /// </summary>
        public string MasterCustomerId { get; set; }

        /// <summary>
        /// The sub customer id to be  associated for which record exitst for order line product(Facility)
        /// </summary>
        public int SubCustomerId { get; set; }

        /// <summary>
        /// Full name of the customer
        /// </summary>
        public string CustomerName { get; set; }

         /// <summary>
        /// Person relation to be member ship owner
        /// </summary>
        public string Relationship { get; set; }

        /// <summary>
        /// Person Age
        /// </summary>
        public string Age { get; set; }

        /// <summary>
        /// Facility access id
        /// </summary>
        public string FacilityAccessId { get; set; }
        /// <summary>
        /// Order date passed through as text.
        /// </summary>
        public string OrderDateString { get; set; }
        
    }
}
