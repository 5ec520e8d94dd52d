/*
 * One row in a split-billing order summary: the order and line number as text, the line number,
 * the participant's ids and name, and a description.
 */
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;
using System;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class SplitBillingOrderInformationListVM: BaseSharedViewModel
    {
        public string OrderNumberAndLineNumber { get; set; }
        public int OrderLineNumber { get; set; }
        public string ParticipantMasterCustomerId { get; set; }
        public int ParticipantSubCustomerId { get; set; }
        public string ParticipantCustomerName { get; set; }
        public string Description { get; set; }    
    }
}
