/*
 * One favorite meeting listed by the meeting HomeViewModel, adding name, place, description,
 * dates, type, image and flags to ModuleContext's ProductId.
 */
using System;
using Milerel.Web.Models.Generated.Meeting.Contexts;

namespace Milerel.Web.Models.Generated.Meeting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class FavoriteMeeting : ModuleContext
    {
        public string ProductName { get; set; }
        public string Location { get; set; }
        public string Description { get; set; }
        /// <summary>
        /// StartDate and EndDate are non-nullable, so an unset value reads as DateTime.MinValue;
        /// Timezone travels beside them as a separate string.
        /// </summary>
        public DateTime StartDate { get; set; }
        public DateTime EndDate { get; set; }
        public string ProductType { get; set; }
        public string ImageUrl { get; set; }
        public bool IsMasterProduct { get; set; }
        public bool IsMultiDay { get; set; }
        public bool IsMemberOnly { get; set; }
        public string Timezone { get; set; }
    }
}
