/*
 * Extends LineItem with a recurrence frequency: the code maps to RecurringCode, the description
 * has no mapping, and a list holds the allowed choices.
 */
using System.Collections.Generic;
using Milerel.Web.Models.Core;
using System;
using Milerel.Web.Common.Attributes;

namespace Milerel.Web.Models.Generated.Order
{
    [Serializable]
    public partial class MISCOrderEntryLineItem : LineItem
    {
        /// <summary>
        /// Starts the frequency list empty, so it can be filled or enumerated without a null check.
        /// </summary>
        public MISCOrderEntryLineItem()
        {
            RecurrenceFrequencyList = new List<LookUpTypeViewModel>();
        }

        [ApiMap("RecurringCode")]
        public string RecurrenceFrequencyCode { get; set; }
        public string RecurrenceFrequencyDesc { get; set; }
        public List<LookUpTypeViewModel> RecurrenceFrequencyList { get; set; }
    }
}
