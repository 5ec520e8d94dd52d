using Milerel.Web.Models.Shared;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Community.Order
{
    /// <summary>
    /// Shared members of one order line, loaded for the ship-to customer.
    /// </summary>
    [Serializable]
    public class CustomerSharedMemberInfosVM : BaseSharedViewModel
    {
        /// <summary>
        /// List of SharedMemberVM in lines to be loaded
        /// </summary>
        public List<CustomerSharedMemberInfo> SharedMemberInfos { get; set; }

        /// <summary> 
        /// The order ordernumber(id)
        /// </summary>
        public string OrderNumber { get; set; }

        /// <summary> 
        /// The selected order product line number associated with it
        /// </summary>
        public int OrderLineNumber { get; set; }

        /// <summary>
        /// The master customer id associated for which  shared members  list should be  loaded
        /// </summary>
        public string ShipMasterCustomerId { get; set; }

        /// <summary>
        /// The sub customer  id to be  associated for which shared members  list should be  loaded
        /// </summary>
        public int ShipSubCustomerId { get; set; }

        /// <summary>
        /// To hold order date
        /// </summary>
        public DateTime OrderDate { get; set; }
        /// <summary>
        /// Text form of OrderDate; keep the two in step.
        /// </summary>
        public string OrderDateString { get; set; }

        /// <summary>
        /// use to identify whether loginc to be changed in case of called from order entry
        /// </summary>
        public bool CalledFromOrderEntry { get; set; }
        /// <summary>
        /// Set when the page is opened from the order-prep workflow.
        /// </summary>
        public bool OrderPrepWorkflow { get; set; }
    }
}
