/*
 * Wraps a list of SubscriptionIssue with a line number, two flags and three name strings. The name
 * strings are only stored here and not interpreted.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Generated.Order
{
    public class SubscriptionIssuesList : BaseViewModel
    {
        public SubscriptionIssuesList()
        {
            // Starting with an empty list lets callers add issues without a null check.
            // Reassigning the property to null later is still allowed.
            StartAndEndIssueList = new List<SubscriptionIssue>();
        }

        public List<SubscriptionIssue> StartAndEndIssueList { get; set; }

        public int LineNumber { get; set; }

        public bool IsIssueBased { get; set; }

        public bool IsEndDate { get; set; }

        public String TargetEventName { get; set; }

        public String SourceGridColNames { get; set; }

        public String TargetFieldNames { get; set; }
    }
}
