/*
 * Criteria for a meeting product search. The lookup lists are not serialized.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Models.Core;

namespace Milerel.Web.Models.Shared.Search.Meeting
{
    [Serializable]
    public class MeetingSearchVM : BaseSearchVM
    {
        [NonSerialized]
        public List<LookUpTypeViewModel> ProductClassList;
        [NonSerialized]
        public List<LookUpTypeViewModel> ProductTypeList;
        [NonSerialized]
        public List<LookUpTypeViewModel> EventFormatList;

        public string SearchString { get; set; }
        public string SearchParentProduct { get; set; }
        public string SearchProductType { get; set; }
        public string SearchProductClass { get; set; }
        public string SearchEventFormat { get; set; }
        /// <summary>
        /// The begin-date range bounds are raw strings; nothing here parses or checks them.
        /// </summary>
        public string SearchBeginDateFrom { get; set; }
        public string SearchBeginDateTo { get; set; }
    }
}
