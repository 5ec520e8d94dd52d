using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Shared;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Milerel.Web.Models.Community.Order
{
    /// <summary>
    /// Linked and non-linked associates of the ship-to customer for one order line.
    /// </summary>
    [Serializable]
    public class LinkedNonLinkedMemberAssociatesViewModel : BaseSharedViewModel
    {
        /// <summary>
        /// Creates the lookup model up front so the view can use it without a null check.
        /// </summary>
        public LinkedNonLinkedMemberAssociatesViewModel()
        {
            GenericLookUpViewModel = new GenericLookUpViewModel();
        }

        public string MasterCustomerId { get; set; }

        public int SubCustomerId { get; set; }

        /// <summary>
        /// The order ordernumber(id)
        /// </summary>
        public string OrderNumber { get; set; }

        /// <summary>
        /// The selected order product line number associated with it
        /// </summary>
        public int OrderLineNumber { get; set; }

        /// <summary>
        /// To determine whether the record is linked or non-linked
        /// </summary>
        public bool? IsNonLinkedCustomer { get; set; }

        /// <summary>
        /// Already-added rows and rows picked to add are tracked apart so the same associate isn't
        /// added twice.
        /// </summary>
        public bool AlreadyAddedToMemberAssociateFlag { get; set; }

        public bool AddToMemberAssociateFlag { get; set; }
        
        public string RelationshipType { get; set; }
        /// <summary>
        /// The master customer id associated for which shared members  list should be  loaded
        /// </summary>
        [ApiMap("MasterCustomerId")]
        public string ShipMasterCustomerId { get; set; }

        /// <summary>
        /// The sub customer  id to be  associated for which shared members  list should be  loaded
        /// </summary>
        [ApiMap("SubCustomerId")]
        public int ShipSubCustomerId { get; set; }

        /// <summary>
        /// List of Linked Nonlinked Member AssociateViewModel in lines to be loaded
        /// </summary>
        public List<LinkedNonLinkedMemberAssociateViewModel> MemberAssociateItems { get; set; }

        /// <summary>
        /// List of  facility to access which are added from quick shopping portlet in current session
        /// </summary>
        public GenericLookUpViewModel GenericLookUpViewModel { get; set; }

        /// <summary>
        /// ShiptoCustomerName
        /// </summary>
        public string ShiptoCustomerName { get; set; }

        /// <summary>
        /// The caller type (Facility or Event or Certification)
        /// </summary>
        public string CallerType { get; set; }

        public string SharedViewModelGuid { get; set; }

        /// <summary>
        /// Set when the posted data is to be saved, not only shown again.
        /// </summary>
        public bool SaveData { get; set; }

        /// <summary>
        /// To hold order date
        /// </summary>
        public DateTime OrderDate { get; set; }
        /// <summary>
        /// To hold order date string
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
