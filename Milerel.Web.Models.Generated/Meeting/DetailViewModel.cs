/*
 * Meeting detail view model built on ModuleContext, holding a nested DescriptionModel plus display
 * strings and product flags for one meeting.
 */
using System;
using Milerel.Web.Models.Generated.Meeting.Contexts;

namespace Milerel.Web.Models.Generated.Meeting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class DetailViewModel : ModuleContext
    {
        public DescriptionModel DescriptionModel { get; set; }

        public string MeetingName { get; set; }
        /// <summary>
        /// Kept as a string, unlike the DateTime dates in FavoriteMeeting and SummaryModel, so no
        /// date arithmetic or time zone handling happens here.
        /// </summary>
        public string StartDateTime { get; set; }

        public string PrimaryJobTitle { get; set; }

        public string AlertMessage { get; set; }
        public string RecordType { get; set; }

        public string ParentProduct { get; set; }
        public string ProductCode { get; set; }
        public bool IsMasterProduct { get; set; }

        public bool IsZeroPriceProduct { get; set; }

        public bool IsCCCProduct { get; set; }
    }
}
