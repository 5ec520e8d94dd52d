/*
 * Criteria for an order search. It has no constructor, so paging fields start at 0 and sort fields
 * at null, unlike the batch search defaults.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Models.Core;

namespace Milerel.Web.Models.Shared.Search.Order  
{
    [Serializable]
    public class OrderSearchVM : BaseSearchVM
    {
        [NonSerialized]
        public List<LookUpTypeViewModel> OrderStatusList;
        [NonSerialized]
        public List<LookUpTypeViewModel> SubSystemList;
        public string SearchString { get; set; }
        public string SearchMCID { get; set; }
        public string SearchSID { get; set; }
        public string SearchName { get; set; }
        /// <summary>
        /// Nullable, so an open-ended date range is written as null rather than a sentinel date.
        /// </summary>
        public DateTime? FromDate { get; set; }
        public DateTime? ToDate { get; set; }
        public string OrderStatus { get; set; }
        public string SubSystem { get; set; }
        public string SearchPhone { get; set; }
        public string SearchPostalCode { get; set; }
        public string BillToShipTo { get; set; }

    }
}
