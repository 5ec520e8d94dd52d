/*
 * Extends BaseProductSearchResult with subscription fields. RenewWindowNum is a decimal paired
 * with the RenewWindowCode string, and IsIssueBased also appears on SubscriptionIssuesList.
 */
using System;

namespace Milerel.Web.Models.Generated.Order
{
    [Serializable]
    public class SUBProductSearchResult : BaseProductSearchResult
    {
        public string FulFillType { get; set; }

        public decimal RenewWindowNum { get; set; }

        public string RenewWindowCode { get; set; }

        public string StartIssue { get; set; }

        public string Frequency { get; set; }

        public bool IsIssueBased { get; set; }
    }
}
