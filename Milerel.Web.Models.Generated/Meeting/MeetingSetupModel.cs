/*
 * Meeting setup model with schedule, location and capacity values, each nullable so an unset field
 * stays distinct from a real date or a zero. Several properties carry an ApiMap tag whose name
 * differs from the property.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;

namespace Milerel.Web.Models.Generated.Meeting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class MeetingSetupModel : BaseSharedViewModel
    {
        [ApiMap("TimeZoneCode")]
        public string TimeZone { get; set; }
        /// <summary>
        /// Tagged StartDate though the property is BeginDate; likewise Waitlist below is tagged
        /// WaitListCapacity.
        /// </summary>
        [ApiMap("StartDate")]
        public DateTime? BeginDate { get; set; }
        [ApiMap("EndDate")]
        public DateTime? EndDate { get; set; }
        [ApiMap("LastRegistrationDate")]
        public DateTime? LastRegistrationDate { get; set; }
        [ApiMap("LastRefundDate")]
        public DateTime? LastRefundDate { get; set; }
        [ApiMap("Location")]
        public string Location { get; set; }
        [ApiMap("Capacity")]
        public int? Capacity { get; set; }
        [ApiMap("WaitListCapacity")]
        public int? Waitlist { get; set; }

        /// <summary>
        /// Untagged list of lookup entries; the TimeZone string above, not this list, carries the
        /// ApiMap name TimeZoneCode.
        /// </summary>
        public List<LookUpTypeViewModel> TimeZoneCode { get; set; }

    }
}
