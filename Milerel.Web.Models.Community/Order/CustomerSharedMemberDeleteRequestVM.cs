using System;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;

namespace Milerel.Web.Models.Community.Order
{
    /// <summary>
    /// Names one shared member to remove from one order line, keyed by order number, line number
    /// and customer ids.
    /// </summary>
    [Serializable]
    public class CustomerSharedMemberDeleteRequestVM : BaseSharedViewModel
    {
        /// <summary> 
        /// The order ordernumber(id)
        /// </summary>
        public string OrderNumber { get; set; }

        /// <summary> 
        /// The selected order product line number associated with it
        /// </summary>
        public int OrderLineNumber { get; set; }

        /// <summary> 
        /// The amster customer id associated for which  shared memer should be deleted
        /// </summary>
        public string MasterCustomerId { get; set; }

        /// <summary> 
        /// The sub customer  id to be  associated for which shared memer should be deleted
        /// </summary>
        public int SubCustomerId { get; set; }
    }
}
