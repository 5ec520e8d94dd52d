/*
 * Report detail page model with report identity and text, favorite and dashboard flags, parameter
 * definitions, typed parameter controls, submitted form values, a lookup model, a report URL and a
 * status flag. The constructor creates every collection and the lookup model, so none of them
 * starts null.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Common.Models;
using Milerel.Web.Models.Shared;

namespace Milerel.Web.Models.Generated.Reporting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class ReportDetailVM : BaseSharedViewModel
    {
        private Dictionary<string, string> formColl;

        public ReportDetailVM()
        {
            ReportParams = new List<ReportParamDetailVM>();
            ReportControlsFromTypes = new List<ReportBaseControlType>();
            // Keys compare case-insensitively with ordinal rules, so "StartDate" and "startdate"
            // are one entry; assigning FormCollection swaps in the caller's dictionary with
            // whatever comparer that dictionary has.
            formColl = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            GenericLookUpViewModel = new GenericLookUpViewModel();
          
            // ApiAttributes is inherited and reset here to an empty dictionary.
            ApiAttributes = new Dictionary<string, System.Collections.Hashtable>();

        }

        public int OnlineReportMasterId { get; set; }

        public string ReportName { get; set; }

        public string ReportTitle { get; set; }

        public string ReportDesc { get; set; }

        public string ReportHelperText { get; set; }

        public bool IsFavoriteReport { get; set; }

        public bool IsNavigatingFromDashboard { get; set; } = false;

        public List<ReportParamDetailVM> ReportParams { get; set; }

        public List<ReportBaseControlType> ReportControlsFromTypes { get; set; }

        public Dictionary<string, string> FormCollection
        {
            get { return formColl; }
            set { formColl = value; }
        }

        public GenericLookUpViewModel GenericLookUpViewModel { get; set; }

        public string RedirectToChooser { get; set; }

        public string ReportURL { get; set; }
        public bool ReportStatus { get; set; }

    }


}
