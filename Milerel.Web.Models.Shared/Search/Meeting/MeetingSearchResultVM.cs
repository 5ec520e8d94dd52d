/*
 * One meeting product row in a meeting search result, with schedule, status flags, pricing text
 * and capacity counts.
 */
using System;

namespace Milerel.Web.Models.Shared.Search.Meeting
{
    [Serializable]
    public class MeetingSearchResultVM:ModuleContext
    {
        public long ProductId { get; set; }
        public string ParentProduct { get; set; }
        public string ProductCode { get; set; }
        public string ProductClass { get; set; }
        public string ProductType { get; set; }
        public string ProductName { get; set; }
        /// <summary>
        /// The four date fields are non-nullable, so any date left unset reads as
        /// DateTime.MinValue.
        /// </summary>
        public DateTime BeginDateTime { get; set; }
        public DateTime EndDateTime { get; set; }
        public string ProductStatus { get; set; }
        public bool MemberOnlyFlag { get; set; }
        public bool MasterProductFlag { get; set; }
        public string Location { get; set; }
        public DateTime LastRegistrationDate { get; set; }
        public DateTime LastRefundDate { get; set; }
        public bool AvailableToOrderFlag  { get; set; }
        /// <summary>
        /// The price is held as preformatted text, not as a number.
        /// </summary>
        public string ListPrice { get; set; }
        public int RegisteredCount { get; set; }
        public int SpaceAvailable { get; set; }
        public int WaitListAvailable { get; set; }
        public string ProductSmallImageURL { get; set; }
        public string TimeZone { get; set; }
    }
}
