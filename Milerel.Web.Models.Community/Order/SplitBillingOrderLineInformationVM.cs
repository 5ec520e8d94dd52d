/*
 * Split billing for one order line. It holds the order, the primary bill-to, co-payor and
 * participant customers with their ids and names, a description, the last service date, and the
 * split rows as SplitBillingOrderLineInformationListVM items.
 */
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class SplitBillingOrderLineInformationVM : BaseSharedViewModel
    {
        public string OrderNumber { get; set; }
        public int OrderLineNumber { get; set; }
        /// <summary>
        /// OrderDate is a DateTime, while OrderDateString holds a separate text form and BeginDate
        /// is a plain string.
        /// </summary>
        public DateTime OrderDate { get; set; }
        public string BeginDate { get; set; }
        public string PrimaryBillMasterCustomerId { get; set; }
        public int PrimaryBillSubCustomerId { get; set; }
        public string PrimaryBillCustomerName { get; set; }
        public string CoPayorBillMasterCustomerId { get; set; }
        public int CoPayorBillSubCustomerId { get; set; }
        public string CoPayorBillCustomerName { get; set; }
        public string ParticipantMasterCustomerId { get; set; }
        public int ParticipantSubCustomerId { get; set; }
        public string ParticipantCustomerName { get; set; }
        public string Description { get; set; }
        public string LastServiceDateString { get; set; }
        public List<SplitBillingOrderLineInformationListVM> SplitBillingOrderLineInformationListItems { get; set; }
        public string OrderDateString { get; set; }
    }
}
