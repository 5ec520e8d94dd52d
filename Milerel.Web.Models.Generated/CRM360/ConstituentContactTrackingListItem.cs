/*
 * One row of contact tracking data, used as the item type by both ConstituentContactTrackingList
 * and ConstituentContactTrackingThread. ContactDate, DueDate and CompletedDate are strings, not
 * DateTime values, so nothing here parses or checks them.
 */
using Milerel.Web.Common.Models;
using System;

namespace Milerel.Web.Models.Generated.CRM360
{
    [Serializable]
    public class ConstituentContactTrackingListItem : BaseViewModel
    {
        /// <summary>
        /// ContactTrackingId is an int here, while the thread model holds it as a string and the
        /// file view models as a long.
        /// </summary>
        public int ContactTrackingId { get; set; }

        public int FollowUpsNumber { get; set; }

        public string CallTopicDesc { get; set; }

        public string CallSubTopicDesc { get; set; }

        public string ActivityText { get; set; }

        public string ContactDate { get; set; }

        public string DueDate { get; set; }

        public string AssignedTo { get; set; }

        public bool IsCompleted { get; set; }

        public string CompletedDate { get; set; }

        public string ConstituentName { get; set; }

        public string Resolution { get; set; }

        public string ContactType { get; set; }

        public string CustomerClassCode { get; set; }

        public bool ActivityDocExits { get; set; }
    }
}
