/*
 * Subscription-product order-entry line that adds cycle dates, start and end issue descriptions
 * and sequence numbers, renewal dates, a notice count and the fulfillment type to LineItem. The
 * issue fields map dotted paths into StartIssueInfo and EndIssueInfo.
 */
using System;
using System.ComponentModel.DataAnnotations;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Shared;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Generated.Order
{
    /// <summary>
    /// OrderEntry-specifc Line Item for subscription-products
    /// </summary>
    [Serializable]
    public class SUBOrderEntryLineItem : LineItem
    {
        /// <summary>
        /// Adds no setup of its own; base() supplies LineItem's lists and payment models.
        /// </summary>
        public SUBOrderEntryLineItem() : base() { }

        [ApiMap("CycleBeginDate")]
        public DateTime SubStartDate { get; set; }

        [ApiMap("CycleEndDate")]
        public DateTime SubEndDate { get; set; }

        [ApiMap("StartIssueInfo.Description")] 
        public string StartIssueDesc { get; set; }

        [ApiMap("EndIssueInfo.Description")]
        public string EndIssueDesc { get; set; }

        [ApiMap("StartIssueInfo.SupplementSeq")]
        public Int64 IssueStartNum { get; set; }

        [ApiMap("EndIssueInfo.SupplementSeq")]
        public Int64 IssueEndNum { get; set; }

        [ApiMap("InitialBeginDate")]
        public DateTime InitialBeginDate { get; set; }

        [ApiMap("RenewalDateNextOrder")]
        public DateTime NextOrderRenewalDate { get; set; }

        [ApiMap("RenewalDateThisOrder")]
        public DateTime OrderRenewalDate { get; set; }

        [ApiMap("RenewalNoticeCount")]
        public int RenewalNoticeCount { get; set; }

        /// <summary>
        /// Like ProductType in LineItem, this mapping passes true as the second ApiMap argument,
        /// here on a three-level path.
        /// </summary>
        [ApiMap("Product.SubscriptionProduct.FulfillmentTypeCode", true)]
        public string SubProductType { get; set; }

    }
}
