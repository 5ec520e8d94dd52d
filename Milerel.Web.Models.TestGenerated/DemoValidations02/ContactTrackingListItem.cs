/*
 * Describes one contact-tracking row and a list of them. Each property carries an ApiMap name, and
 * for several the name differs from the property, such as AssignedTo with StaffUserId or
 * IsCompleted with ResolvedFlag.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.TestGenerated.DemoValidations02
{
    [Serializable]
    public class ContactTrackingListItem : BaseViewModel
    {
        [ApiMap("ActivityText")]
        public string ActivityText { get; set; }

        [ApiMap("StaffUserId")]
        public string AssignedTo { get; set; }

        [ApiMap("CallTopicSubcode")]
        public string CallSubTopic { get; set; }

        [ApiMap("CallTopicCode")]
        public string CallTopic { get; set; }

        /// <summary>
        /// ContactDate and DueDate are non-nullable, so an absent date reads as DateTime.MinValue.
        /// </summary>
        [ApiMap("ActivityDate")]
        public DateTime ContactDate { get; set; }

        [ApiMap("CustomerActivityId")]
        public string ContactTrackingID { get; set; }

        [ApiMap("FollowupDate")]
        public DateTime DueDate { get; set; }

        [ApiMap("ResolvedFlag")]
        public bool IsCompleted { get; set; }

        [ApiMap("PersonContacted")]
        public string PersonContacted { get; set; }
    }

    public class ContactTrackingListViewModel : BaseViewModel
    {
        /// <summary>
        /// A public field with no initializer, so it stays null until a caller assigns a list.
        /// </summary>
        public List<ContactTrackingListItem> ContactTrackingList;
    }
}
