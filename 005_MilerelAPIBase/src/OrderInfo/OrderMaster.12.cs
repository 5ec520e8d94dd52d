namespace Milerel.API.Base.OrderInfo
{
    using System.Linq;
    using Milerel.API.Base.OrderInfoEntityHelpers;
    using Milerel.API.Base.ProductEntityHelpers;
    using Milerel.API.Base.SubscriptionInfo;
    using Milerel.API.Base.ZMSentOrdersMgmtCommon;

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
            // Lines without an advertising detail or with an empty issue sequence are skipped.
            foreach (OrderDetail oOrderDetail in this.OrderDetails)
                if (oOrderDetail.OrderAdvertisingDetail != null && !string.IsNullOrEmpty(oOrderDetail.OrderAdvertisingDetail.IssueSeq))
                {
                    // A line matches only when both the issue and supplement sequence agree; the
                    // first matching issue wins, and a line with no match is left unchanged.
                    oIssue = this.SubscriptionInfoResult.SubscriptionIssues.FirstOrDefault(x => x.IssueSeq == oOrderDetail.OrderAdvertisingDetail.IssueSeq && x.SupplementSeq == oOrderDetail.OrderAdvertisingDetail.SupplementSeq);
                    if (oIssue != null)
                    {
                        oOrderDetail.OrderAdvertisingDetail.CopyChangeOrderResult = oIssue;
                        oOrderDetail.OrderAdvertisingDetail.SubscriptionID = this.SubscriptionInfoResult.SubscriptionID;
                        // The ad number is always taken from the first subscription detail, so
                        // every matched line gets the same value; First() throws if the collection
                        // is empty.
                        oOrderDetail.OrderAdvertisingDetail.AdNumber = this.SubscriptionInfoResult.ContextSubscriptionDetails.First().AdSequence;
                    }                    
                }
        }

    
    }
}
