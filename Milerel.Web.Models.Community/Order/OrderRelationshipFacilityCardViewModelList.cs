/*
 * Lists the facility card entries for an order line's relationships, together with the owning
 * customer, the order line, the caller type and a shared-model key.
 */
using Milerel.Web.Common.Models;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class OrderRelationshipFacilityCardViewModelList : BaseViewModel
    {
        public List<OrderRelationshipFacilityCardViewModel> OrderRelationshipFacilityCardList { get; set; }
        public string MasterCustomerId { get; set; }
        public int SubCustomerId { get; set; }        
        public string CallerType { get; set; }
        public string OrderNumber { get; set; }
        public int OrderLineNumber { get; set; }
        public string OrderDateString { get; set; }
        /// <summary>
        /// SingleMasterCustomerIdToEdit and SingleSubCustomerIdToEdit hold a second customer id
        /// pair beside MasterCustomerId and SubCustomerId.
        /// </summary>
        public string SingleMasterCustomerIdToEdit { get; set; }
        public int SingleSubCustomerIdToEdit { get; set; }
        public string SharedViewModelGuid { get; set; }
        public bool IsOrderPrepWorkflow { get; set; }
    }
}
