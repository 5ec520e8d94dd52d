/*
 * One report entry in a report search result, with category, preview image and helper text.
 */
using System;

namespace Milerel.Web.Models.Shared.Search.Reporting
{
    [Serializable]
    public class ReportSearchResultVM : ModuleContext
    {
        public string ReportID { get; set; }
        public string ReportDescription { get; set; }
        public string ReportCategory { get; set; }
        public string ReportPreviewImageUrl { get; set; }
        public string ReportHelperText { get; set; }
        public int OnlineReportMasterId { get; set; }
    }
}
