/*
 * Reporting home page model with three ReportDetail lists, recent, favorite and organizational,
 * plus one report URL string.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.Generated.Reporting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class HomeViewModel : BaseViewModel
    {
        public HomeViewModel()
        {
            
            
                // All three lists start empty so the page can enumerate them without null checks,
                // though the setters can still replace them with null.
                RecentReports = new List<ReportDetail>();
                FavoriteReports = new List<ReportDetail>();
                OrganizationalReports = new List<ReportDetail>();
          
            
        }

        public List<ReportDetail> RecentReports { get; set; }

        public List<ReportDetail> FavoriteReports { get; set; }

        public List<ReportDetail> OrganizationalReports { get; set; }

        public string ReportUrl { get; set; }

    }
}
