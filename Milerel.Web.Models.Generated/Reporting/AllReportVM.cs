/*
 * Report listing page model with category and description filters, page size and number, an error
 * limit, and the result list with its count.
 */
using System;
using System.Collections.Generic;

using Milerel.Web.Models.Core;
using Milerel.Web.Models.Shared;
using Milerel.Web.Common.Models;


namespace Milerel.Web.Models.Generated.Reporting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class AllReportVM : BaseViewModel
    {
        /// <summary>
        /// Marked NonSerialized, so after binary deserialization this field is null, not empty,
        /// because the constructor does not run then.
        /// </summary>
        [NonSerialized]
        public List<LookUpTypeViewModel> ReportCategoryList;

        public AllReportVM()
        {
            
                ReportCategoryList = new List<LookUpTypeViewModel>();
                SearchResult = new List<ReportDetail>();


            
        }

        public string ReportCategory { get; set; }

        public string ReportDescription { get; set; }

        public int PageSize { get; set; }

        public int PageNumber { get; set; }

        public int ErrorLimit { get; set; }

        /// <summary>
        /// Kept apart from SearchResult.Count, so it can report a total larger than the current
        /// page.
        /// </summary>
        public int SearchResultCount { get; set; }

        public List<ReportDetail> SearchResult { get; set; }

    }
}
