/*
 * One split-billing row for an order line. It holds effective dates, percentage, amount due, cap,
 * payment type and method, co-pay amount and whether the row may be deleted.
 */
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;
using System;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class SplitBillingOrderLineInformationListVM:BaseSharedViewModel
    {        
        /// <summary>
        /// BeginDate and BeginDateString are both strings, and nothing here keeps them in step.
        /// </summary>
        public string BeginDate { get; set; }
        public string BeginDateString { get; set; }
        public string EndDateString { get; set; }
        public decimal Percentage { get; set; }
        public decimal AmountDue { get; set; }
        public decimal MaxAmount { get; set; }
        public string PaymentType { get; set; }
        public decimal BillToCoPayAmount { get; set; }
        public string PaymentMethod { get; set; }
        public bool CanDelete { get; set; }
    }
}
