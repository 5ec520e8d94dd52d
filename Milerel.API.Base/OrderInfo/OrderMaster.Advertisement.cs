/*
 * Links each advertising line of the order to its matching issue in the subscription result,
 * copying that issue, the subscription ID and an ad sequence onto the line. Both Details and
 * SubscriptionInfoResult must be filled before the call.
 */
namespace Milerel.API.Base.OrderInfo
{
    using System.Linq;
    using Milerel.API.Generated.SubscriptionInfo;
    using Milerel.API.Base.SubscriptionInfo;

    /// <summary>
    /// Summary description for OrderMaster
    /// </summary>
    public partial class OrderMaster : Milerel.API.Generated.OrderInfo.OrderMaster
    {      

        /// <summary>
        /// Sets the advertisement.
        /// </summary>
        public void SetAdvertisement()
        {
            SubscriptionIssue oIssue = null;
            // Lines without an advertising detail, or whose IssueSeq is 0, are skipped.
            foreach (OrderDetail oOrderDetail in this.Details)
                if (oOrderDetail.OrderAdvertisingDetail != null && oOrderDetail.OrderAdvertisingDetail.IssueSeq != 0)
                {
                    // Both IssueSeq and SupplementSeq must match, and the first match wins.
                    oIssue = this.SubscriptionInfoResult.SubscriptionIssues.FirstOrDefault(x => x.IssueSeq == oOrderDetail.OrderAdvertisingDetail.IssueSeq && x.SupplementSeq == oOrderDetail.OrderAdvertisingDetail.SupplementSeq);
                    // With no match the line is left unchanged; otherwise every matched line gets
                    // the first context detail's AdSequence, and First throws if that list is
                    // empty.
                    if (oIssue != null)
                    {
                        ((OrderAdvertisingDetail)oOrderDetail.OrderAdvertisingDetail).CopyChangeOrderResult = oIssue;
                        ((OrderAdvertisingDetail)oOrderDetail.OrderAdvertisingDetail).SubscriptionID = this.SubscriptionInfoResult.SubscriptionID;
                        ((OrderAdvertisingDetail)oOrderDetail.OrderAdvertisingDetail).AdNumber = this.SubscriptionInfoResult.ContextSubscriptionDetails.First().AdSequence;
                    }                    
                }
        }

    
    }
}
