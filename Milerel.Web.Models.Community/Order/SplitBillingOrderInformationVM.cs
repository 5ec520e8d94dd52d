/*
 * Split-billing summary for one order: order number and date as strings, the primary bill-to
 * customer, and a list of SplitBillingOrderInformationListVM rows.
 */
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class SplitBillingOrderInformationVM : BaseSharedViewModel
    {
        public string OrderNumber { get; set; }
        public string OrderDateString { get; set; }
        public string PrimaryBillMasterCustomerId { get; set; }  
        public int PrimaryBillSubCustomerId { get; set; }      
        public string PrimaryBillCustomerName { get; set; }
        public List<SplitBillingOrderInformationListVM> SplitBillingOrderInformationListItems { get; set; }
    }
}
