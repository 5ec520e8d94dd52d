/*
 * One subscription issue mapped through ApiMap keys. Some keys differ from the property names:
 * IssueStartDate uses IssueDate and IssueDesc uses Description.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.Generated.Order
{
    public class SubscriptionIssue : BaseViewModel
    {
        [ApiMap("Volume")]
        public int Volume { get; set; }

        [ApiMap("Issue")]
        public string Issue { get; set; }

        [ApiMap("SupplementSeq")]
        public Int64 SupplementSeq { get; set; }

        [ApiMap("IssueDate")]
        public DateTime IssueStartDate { get; set; }

        /// <summary>
        /// The Str companions of the two dates have no ApiMap, so they stay null unless set
        /// elsewhere.
        /// </summary>
        public string IssueStartDateStr { get; set; }

        [ApiMap("IssueEndDate")]
        public DateTime IssueEndDate { get; set; }

        public string IssueEndDateStr { get; set; }

        [ApiMap("Description")]
        public string IssueDesc { get; set; }

        /// <summary>
        /// Volume is an int, while SupplementSeq and AvailableQuantity are Int64.
        /// </summary>
        [ApiMap("AvailableQuantity")]
        public Int64 AvailableQuantity { get; set; }
    }
}
