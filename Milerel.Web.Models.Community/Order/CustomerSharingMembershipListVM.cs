using System;
using System.Collections.Generic;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Core;

namespace Milerel.Web.Models.Community.Order
{
    /// <summary>
    /// List of people who share a membership on one order line, with the customer being edited.
    /// </summary>
    [Serializable]
    public class CustomerSharingMembershipListVM : BaseSharedViewModel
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
        /// The master customer id associated for which sharing memebrs  list should be  loaded
        /// </summary>
        public string MasterCustomerId { get; set; }
        
        /// <summary>
        /// The sub customer  id to be  associated for which sharing members  list should be  loaded
        /// </summary>
        public int SubCustomerId { get; set; }
        
        /// <summary>
        /// The caller type (Facility or Event or Certification)
        /// </summary>
        public string CallerType { get; set; }


        /// <summary>
        /// Set when the list is shown inside the review-membership workflow.
        /// </summary>
        public bool IsReviewMembershipWorkflow { get; set; }

        public List<CustomerSharingMembershipVM> CustomerSharingMembershipListItems { get; set; }
        
        /// <summary>
        /// Key of this model's shared view state.
        /// </summary>
        public string SharedViewModelGuid { get; set; }

        /// <summary>
        /// When set, only this customer's row is edited; the sub-customer id below goes with it.
        /// </summary>
        public string SingleMasterCustomerIdToEdit { get; set; }

        public int SingleSubCustomerIdToEdit { get; set; }

        public string MembershipAvailableMsg { get; set; }

    }

}
