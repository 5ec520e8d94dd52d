/*
 * Summary-view line for miscellaneous products, adding a recurrence code mapped from RecurringCode
 * and an unmapped description that must be assigned separately.
 */
using System;
using System.ComponentModel.DataAnnotations;
using Milerel.Web.Common.Attributes;

namespace Milerel.Web.Models.Generated.Order
{
     /// <summary>
    /// OrderEntry-specifc Line Item for Miscellaneous-products
    /// </summary>
    [Serializable]
    public class MISCOrderSummaryLineItem : OrderSummaryBaseLineItem
    {
        [ApiMap("RecurringCode")]
        public string RecurrenceFrequencyCode { get; set; }
        public string RecurrenceFrequencyDesc { get; set; }
    }
}
