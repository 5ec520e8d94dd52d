/*
 * Meeting search-result row that extends BaseProductSearchResult with capacity, registration,
 * refund and schedule fields. Each DateTime has a string twin such as StartDateStr, and nothing
 * here keeps the two in step, so whoever fills one must also fill the other.
 */
using System;

using ViewModels = Milerel.Web.Models.Generated.Order;

namespace Milerel.Web.Models.Generated.Order
{
    /// <summary>
    /// Represents the Meeting Product Search result item.
    /// </summary>
    [Serializable]
    public class MTGProductSearchResult : BaseProductSearchResult
    {
        public decimal Capacity { get; set; }
        public decimal WaitListCapacity { get; set; }
        public DateTime LastRegDate { get; set; }
        public string LastRegDateStr { get; set; }
        public DateTime StartDate { get; set; }
        public string StartDateStr { get; set; }
        public DateTime EndDate { get; set; }
        public string EndDateStr { get; set; }
        public string FacilityLocation { get; set; }
        public string Gender { get; set; }
        public string ProgramDays { get; set; }
        public string TimeZone { get; set; }
        public DateTime LastRefundDate { get; set; }
        public string LastRefundDateStr { get; set; }
        /// <summary>
        /// The available counts are int, while the two capacities above are decimal.
        /// </summary>
        public int CapacityAvailable { get; set; }
        public int WaitlistAvailable { get; set; }
    }
}
