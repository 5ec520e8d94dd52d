/*
 * Edits one membership associate on an order line: name, job title, classification and status with
 * their dropdown choices, plus the order line and customer the associate belongs to.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using System;
using System.Collections.Generic;
using Milerel.Web.Models.Core;

namespace Milerel.Web.Models.Community.Order
{
    [Serializable]
    public class OrderMembershipAssociateVM : BaseSharedViewModel
    {
        public string Name { get; set; }
        public string JobTitle { get; set; }
        /// <summary>
        /// ApiMap pairs Classification with AssociateClassCode and Status with AssociateStatusCode.
        /// The choices for each come from the separate ClassificationList and StatusList lookups.
        /// </summary>
        [ApiMap("AssociateClassCode")]
        public string Classification { get; set; }
        [ApiMap("AssociateStatusCode")]
        public string Status { get; set; }        
        /// <summary>
        /// The status dates are kept as strings rather than DateTime, so parsing and format are
        /// left to the code that fills them.
        /// </summary>
        public string StatusDateString { get; set; }
        public string StatusEndDateString { get; set; }
        public List<LookUpTypeViewModel> ClassificationList { get; set; }
        public List<LookUpTypeViewModel> StatusList { get; set; }      
        public string OrderNumber { get; set; }
        public int OrderLineNumber { get; set; }
        public string MasterCustomerId { get; set; }
        public int SubCustomerId { get; set; }
        public string OrderDateString { get; set; }
        public bool CalledFromOrderEntry { get; set; }
    }
}
