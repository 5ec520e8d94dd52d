/*
 * One upcoming meeting entry: name, product id, start and end times with a separate time zone
 * string, and date parts held apart for display.
 */
using System;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Generated.Meeting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class UpcomingEvent : BaseViewModel
    {

        public string EventName { get; set; }

        public long ProductId { get; set; }

        public DateTime StartTime { get; set; }

        public DateTime EndTime { get; set; }

        public string Timezone { get; set; }

        /// <summary>
        /// Date is an int beside the Day and MonthYear strings, so these parts are filled in by the
        /// code that builds the entry, not derived from StartTime.
        /// </summary>
        public int Date { get; set; }

        public string Day { get; set; }

        public string MonthYear { get; set; }

        public bool IsMultiDay { get; set; }
    }
}
