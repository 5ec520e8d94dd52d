/*
 * Criteria for a report search. The constructor makes the category lookup list an empty list, and
 * NonSerialized keeps that list out of runtime serialization.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Models.Core;

namespace Milerel.Web.Models.Shared.Search.Reporting
{
    [Serializable]
    public class ReportSearchVM : BaseSearchVM
    {
        [NonSerialized]
        public List<LookUpTypeViewModel> ReportCategoryList;
        public ReportSearchVM()
        {
            ReportCategoryList = new List<LookUpTypeViewModel>();
        }
        public string SearchString { get; set; }
        public string SearchName { get; set; }
        public string ReportCategory { get; set; }
    }
}
