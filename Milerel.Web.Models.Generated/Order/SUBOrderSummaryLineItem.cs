/*
 * Summary-view line for subscriptions. It uses the same cycle-date and issue mappings as
 * SUBOrderEntryLineItem but carries no renewal data.
 */
using System;
using System.ComponentModel.DataAnnotations;
using Milerel.Web.Common.Attributes;

namespace Milerel.Web.Models.Generated.Order
{
     /// <summary>
    /// OrderEntry-specifc Line Item for Subscription-products
    /// </summary>
    [Serializable]
    public class SUBOrderSummaryLineItem : OrderSummaryBaseLineItem
    {
        [ApiMap("CycleBeginDate")]
        public DateTime SubStartDate { get; set; }

        [ApiMap("CycleEndDate")]
        public DateTime SubEndDate { get; set; }

        /// <summary>
        /// Same source paths as StartIssueDesc and EndIssueDesc in the entry item, under the names
        /// IssueStartDesc and IssueEndDesc.
        /// </summary>
        [ApiMap("StartIssueInfo.Description")] 
        public string IssueStartDesc { get; set; }

        [ApiMap("EndIssueInfo.Description")]
        public string IssueEndDesc { get; set; }

        [ApiMap("StartIssueInfo.SupplementSeq")]
        public Int64 IssueStartNum { get; set; }

        [ApiMap("EndIssueInfo.SupplementSeq")]
        public Int64 IssueEndNum { get; set; }
    }
}
