/*
 * Holds the fields of the contact-tracking edit form on top of BaseSharedViewModel, with each
 * property tagged by an ApiMap name. Every name matches its property except Details, whose ApiMap
 * name is PersonContacted.
 */
using Milerel.Web.Models.Shared;
using System;
using Milerel.Web.Common.Attributes;

namespace Milerel.Web.Models.TestGenerated.DemoValidations02
{
    [Serializable]
    public class EditContactTrackingViewModel : BaseSharedViewModel
    {
        /// <summary>
        /// A long here, while ContactTrackingListItem keeps its ContactTrackingID as a string, so
        /// moving an ID between them needs a parse or format step.
        /// </summary>
        [ApiMap("ContactTrackingID")]
        public long ContactTrackingID { get; set; }

        [ApiMap("PersonContactedSearchName")]
        public string PersonContactedSearchName { get; set; }

        [ApiMap("PersonContactedID")]
        public string PersonContactedID { get; set; }

        [ApiMap("StaffAssigned")]
        public string StaffAssigned { get; set; }

        [ApiMap("OnBehalfOf")]
        public string OnBehalfOf { get; set; }

        [ApiMap("OnBehalfOfMID")]
        public string OnBehalfOfMID { get; set; }

        [ApiMap("StaffOriginatorVal")]
        public string StaffOriginatorVal { get; set; }

        /// <summary>
        /// ContactDate, Date and DueDate are non-nullable, so an unset value reads as
        /// DateTime.MinValue rather than null.
        /// </summary>
        [ApiMap("ContactDate")]
        public DateTime ContactDate { get; set; }

        /// <summary>
        /// Nullable, so null stays distinct from false, unlike the list item's plain bool
        /// IsCompleted, where an unset value reads as false.
        /// </summary>
        [ApiMap("Completed")]
        public bool? Completed { get; set; }

        [ApiMap("Date")]
        public DateTime Date { get; set; }

        [ApiMap("ContactType")]
        public string ContactType { get; set; }

        [ApiMap("DueDate")]
        public DateTime DueDate { get; set; }

        [ApiMap("Topic")]
        public string Topic { get; set; }

        [ApiMap("Subject")]
        public string Subject { get; set; }

        [ApiMap("StandardLetter")]
        public string StandardLetter { get; set; }

        [ApiMap("StandardLetterID")]
        public string StandardLetterID { get; set; }

        [ApiMap("KeyCode")]
        public string KeyCode { get; set; }

        [ApiMap("MarketCode")]
        public string MarketCode { get; set; }

        [ApiMap("MarketCodeID")]
        public string MarketCodeID { get; set; }

        [ApiMap("ListCode")]
        public string ListCode { get; set; }

        [ApiMap("Resolution")]
        public string Resolution { get; set; }

        [ApiMap("Campaign")]
        public string Campaign { get; set; }

        [ApiMap("Fund")]
        public string Fund { get; set; }

        [ApiMap("Appeal")]
        public string Appeal { get; set; }

        [ApiMap("PersonContacted")]
        public string Details { get; set; }
    }
}
