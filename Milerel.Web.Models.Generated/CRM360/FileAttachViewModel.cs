using Milerel.Web.Models.Shared.FileUpload;
using System;

namespace Milerel.Web.Models.Generated.CRM360
{
    /// <summary>
    /// Upload result message; it does not inherit a base view model, unlike its neighbours.
    /// </summary>
    [Serializable]
    public class FileAttachViewModel
    {
        /// <summary>
        /// Use to set html color and act according to result.
        /// </summary>
        public FileAttachmentResultType ResultType { get; set; }

        /// <summary>
        /// Use to display result message.
        /// </summary>
        public string ResultMessage { get; set; }

        public string DocumentName { get; set; }

        /// <summary>
        /// DateTime.MinValue until set.
        /// </summary>
        public DateTime DocumentDate { get; set; }
    }
}
