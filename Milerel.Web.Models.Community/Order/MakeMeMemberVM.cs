/*
 * Carries the state of a make-me-member flow for one customer. It holds the customer and auto-pay
 * sections, card and EFT payment models, the order line being worked on and the workflow flags.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.CustomerAddress;
using Milerel.Web.Models.Shared.CustomerCreditCard;
using Milerel.Web.Models.Shared.CustomerEft;
using Milerel.Web.Models.Shared.Persona;
using System;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class MakeMeMemberVM : BaseSharedViewModel
    {
        public string MasterCustomerId { get; set; }
        public int SubCustomerId { get; set; }
        public MakeMeMemberCustomerInfoSectionViewModel CustomerSection { get; set; }
        public MakeMeMemberAutoPaySectionViewModel AutoPaySection { get; set; }
        public CustomerCreditCardVM CustomerCreditCardVM { get; set; }
        public CustomerEftVM CustomerEftVM { get; set; }
        public string OrderNumber { get; set; }
        public int OrderLineNumber { get; set; }
        public bool ClearSession { get; set; }
        public string CallerType { get; set; }
        /// <summary>
        /// IsReviewMembershipWorkflow and IsTakePaymentWorkflow are independent booleans; nothing
        /// here makes them exclusive.
        /// </summary>
        public bool IsReviewMembershipWorkflow { get; set; }
        public string SharedViewModelGuid { get; set; }
        public bool IsTakePaymentWorkflow { get; set; }
        /// <summary>
        /// The bill-to ids are stored apart from MasterCustomerId and SubCustomerId, so the paying
        /// party can hold different ids from the member.
        /// </summary>
        public string BillToMasterCustomerId { get; set; }
        public int BillToSubCustomerId { get; set; }
    }
}
