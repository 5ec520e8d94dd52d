/*
 * List of upcoming events plus the dates around it: window start and end, today, and the previous
 * and next week dates.
 */
using Milerel.Web.Common.Models;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Generated.Meeting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class UpcomingEventsViewModel : BaseViewModel
    {
        public UpcomingEventsViewModel()
        {

            UpcomingEvents = new List<UpcomingEvent>();

        }

        public List<UpcomingEvent> UpcomingEvents { get; set; }

        /// <summary>
        /// None of these dates is computed here; each stays DateTime.MinValue until set.
        /// </summary>
        public DateTime UpcomingStart { get; set; }
        public DateTime Today { get; set; }
        public DateTime PreviousWeekDate { get; set; }
        public DateTime NextWeekDate { get; set; }
        public DateTime UpcomingEnd { get; set; }

    }
}
