using System.Collections.Generic;
using Milerel.API.Generated.SubscriptionInfo;

namespace Milerel.API.Base.OrderInfo
{
    public partial class OrderMaster
    {
        /// <summary>Whether the order is open for changes (lines may then be removed from it).</summary>
        public virtual bool IsChangeModeSet { get; set; }

        /// <summary>The subscription the order's advertising lines were placed in; SetAdvertisement copies it to the lines.</summary>
        public virtual SubscriptionInfoResult SubscriptionInfoResult { get; set; }
    }

    /// <summary>A subscription with its issues and the ad details placed in it.</summary>
    public class SubscriptionInfoResult
    {
        public string SubscriptionID { get; set; }
        public List<SubscriptionIssue> SubscriptionIssues { get; set; } = new List<SubscriptionIssue>();
        public List<ContextSubscriptionDetail> ContextSubscriptionDetails { get; set; } = new List<ContextSubscriptionDetail>();
    }

    public class ContextSubscriptionDetail
    {
        public string AdSequence { get; set; }
    }
}
