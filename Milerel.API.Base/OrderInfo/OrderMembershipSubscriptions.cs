/*
 * Prepares a collection of order membership and subscription lines for validation. Lines marked
 * for delete are first removed from the collection. Digital-edition lines that are being added or
 * deleted are then checked for an email address, and only after that does base validation run.
 * Because of this order, removed lines are neither email-checked nor base-validated.
 */
using System;
using System.Collections.Generic;
using Milerel.API.Core;
using Milerel.API.Core.Validation;

namespace Milerel.API.Base.OrderInfo
{
    [Serializable]
    public class OrderMembershipSubscriptions : Milerel.API.Generated.OrderInfo.OrderMembershipSubscriptions
    {
        #region Overloded Constructors
        public OrderMembershipSubscriptions()
            : base()
        { }

        public OrderMembershipSubscriptions(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        { }

        public OrderMembershipSubscriptions(string UserId, string OrgId, string OrgUnitId)
            : base(UserId, OrgId, OrgUnitId)
        { }


        public OrderMembershipSubscriptions(string Name, BusinessObject ParentObject)
            : base(Name, ParentObject)
        { }
        #endregion Overloded Constructors
        protected override bool Validate()
        {
            DeleteTransferedUnfulfilledSubscription();
            ValidateEmailAddressForDigitalSubscription();
            return base.Validate();
        }

        private void DeleteTransferedUnfulfilledSubscription()
        {
            //Delete subscription if the subscription is transfered to a new order  
            for (int i = this.Count - 1; i >= 0; i += -1)
            {
                // Walks from the last index down so RemoveAt shifts only items already visited;
                // with items marked at indexes 0 and 2, index 2 goes first and index 0 is still
                // valid.
                OrderMembershipSubscription orderMembershipSubscription = (OrderMembershipSubscription) this[i];
                if (orderMembershipSubscription.IsMarkedForDelete)
                    this.RemoveAt(i);
            }
        }

        private void ValidateEmailAddressForDigitalSubscription()
        {
            foreach (OrderMembershipSubscription orderMembershipSubscription in this)
            {
                // Clears both issues for each line before rechecking; this method only clears the
                // transfer issue and does not raise it.
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_EMAIL_NOT_FOUND_FOR_DIGITAL_SUBSCRIPTION", orderMembershipSubscription, null));
                this.ValidationIssues.Remove(IssueBase.GetIssueKey("ORD_TRANSFER_OF_SUBSCRIPTION_FAILED", orderMembershipSubscription, null));
                if (orderMembershipSubscription.Product.SubscriptionProduct.DigitalEditionFlag && ((orderMembershipSubscription.ObjectState == TIMSS.Enumerations.BusinessObjectState.Added)
                    ||(orderMembershipSubscription.ObjectState == TIMSS.Enumerations.BusinessObjectState.Deleted)))
                {
                    if (orderMembershipSubscription.DigitalSubscriptionEmailAddress.Length == 0)
                    {
                        this.ValidationIssues.Assert(true, new IssueBase("ORD_EMAIL_NOT_FOUND_FOR_DIGITAL_SUBSCRIPTION", orderMembershipSubscription));
                        // Stops at the first line missing an address, so at most one email issue
                        // is raised per pass, and later lines are not visited and keep any issues
                        // they already had.
                        break;
                    }
                }
            }
        }
    }
}
