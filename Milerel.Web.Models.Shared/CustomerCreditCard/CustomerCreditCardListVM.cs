/*
 * Carries one page of a customer's saved credit cards, with paging flags, the caller's add, edit
 * and delete rights, the card picked by ID, and the order and batch it is being used for.
 */
using Milerel.Web.Common.Attributes;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Shared.CustomerCreditCard
{
    [Serializable]
    public class CustomerCreditCardListVM : ModuleContext
    {
        /// <summary>
        /// A public field rather than a property; the constructor fills it with an empty list, so
        /// views can loop over it without a null check.
        /// </summary>
        public List<CustomerCreditCardVM> CustomerCreditCardList;
        public CustomerCreditCardListVM()
        {
            CustomerCreditCardList = new List<CustomerCreditCardVM>();
        }
        public long SelectedCustomerCreditCardID { get; set; }

        public String CurrentBatch { get; set; }
        public String OrderNumber { get; set; }
        public DateTime OrderDate { get; set; }

        public int MaxRecordsReturn { get; set; }

        public bool? LoadMore { get; set; }

        public bool HasMoreRecords { get; set; }

        public bool HasEditPermission { get; set; }

        public bool HasDeletePermission { get; set; }

        public bool HasAddPermission { get; set; }

        public string TargetEventName { get; set; }
    }
}
