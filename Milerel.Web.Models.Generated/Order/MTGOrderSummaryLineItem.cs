/*
 * Summary-view line for meeting products. The cycle begin and end dates become the meeting start
 * and end, and the facility location becomes MeetingLocation.
 */
using System;
using System.ComponentModel.DataAnnotations;
using Milerel.Web.Common.Attributes;

namespace Milerel.Web.Models.Generated.Order
{
    /// <summary>
    /// OrderEntry-specifc Line Item for Meetings-products
    /// </summary>
    [Serializable]
    public class MTGOrderSummaryLineItem : OrderSummaryBaseLineItem
    {
        [ApiMap("CycleBeginDate")]
        public DateTime MeetingStartDate { get; set; }
        [ApiMap("CycleEndDate")]
        public DateTime MeetingEndDate { get; set; }
        [ApiMap("MeetingFacilityLocation")]
        public string MeetingLocation { get; set; }
    }
}
