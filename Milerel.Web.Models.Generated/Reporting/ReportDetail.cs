/*
 * One report entry shown on reporting pages: master id, title, report id, preview image URL,
 * helper text, display order, category and two parameter dictionaries.
 */
using Milerel.Web.Common.Models;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Generated.Reporting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class ReportDetail : BaseViewModel
    {
        public int OnlineReportMasterId { get; set; }
        public string ReportTitle { get; set; }
        public string ReportID { get; set; }
        public string ReportPreviewImageUrl { get; set; }
        public string ReportHelperText { get; set; }
        public int DisplayOrder { get; set; }
        public string ReportCategory { get; set; }
        /// <summary>
        /// Neither parameter dictionary is created here, so both are null until assigned.
        /// </summary>
        public Dictionary<string, string> BasicParameters { get; set; }
        public Dictionary<string, string> AdvanceParameters { get; set; }
    }
}
