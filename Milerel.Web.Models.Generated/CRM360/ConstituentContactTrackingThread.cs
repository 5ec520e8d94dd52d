/*
 * Holds the items of one contact tracking thread, reusing ConstituentContactTrackingListItem and
 * the same HasMoreItems and MaxItemsCount pair as the list model. Its ContactTrackingId is a
 * string.
 */
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Generated.CRM360
{
    [Serializable]
    public class ConstituentContactTrackingThread : ModuleContext
    {
        public string ContactTrackingId { get; set; }

        public bool HasMoreItems { get; set; }

        public int MaxItemsCount { get; set; }

        public List<ConstituentContactTrackingListItem> Items { get; set; }
    }
}
