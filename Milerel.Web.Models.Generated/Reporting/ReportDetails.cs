/*
 * Wraps a list of favorite ReportDetail entries that the constructor creates empty, so it is not
 * null at start.
 */
using Milerel.Web.Common.Models;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Generated.Reporting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class ReportDetails : BaseViewModel
    {
        public ReportDetails()
        {
            FavoriteReportDetail = new List<ReportDetail>();
        }

        public List<ReportDetail> FavoriteReportDetail { get; set; }

    }
}
