/*
 * Holds the issues shown in a responses dialog, with the business model id, save and cancel event
 * names, and order-line details for per-line display.
 */
using System;

namespace Milerel.Web.Models.Shared.ValidationIssues
{
    [Serializable]
    public class ResponsesContainerViewModel : BaseSharedViewModel
    {
        public string BusinessViewModelGuid { get; set; }
        public string CancelEventName { get; set; }
        public string SaveEventName { get; set; }
        public bool DisplayIssuePerOrderLine { get; set; }
        public string ProductDescription  { get; set; }
        public string Participant  { get; set; }
        public string GradeDesc  { get; set; }
        public int OrderLineNo { get; set; }
        public string OrderNumber { get; set; }
        public string OrderDateString { get; set; }
        public string OrderLinesWithValidation { get; set; }
        public string SaveButtonText { get; set; }
        public int LineNumberForMbrEdit { get; set; }
    }
}
