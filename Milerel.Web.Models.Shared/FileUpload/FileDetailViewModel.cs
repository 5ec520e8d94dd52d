#region

using System;
using System.Collections;
using System.Collections.Generic;
using System.Web;
using Milerel.Web.Models.Core;

#endregion

namespace Milerel.Web.Models.Shared.FileUpload
{
    [Serializable]
    public class FileDetailViewModel : BaseSharedViewModel
    {
        #region Constructor

        public FileDetailViewModel()
        {
            // Starts empty so callers can add entries without a null check.
            AdditionalData = new Dictionary<string, string>();
        }

        #endregion Constructor

        public IEnumerable<HttpPostedFileBase> Files { get; set; }

        public string ObjectID { get; set; }

        public FileAttachmentResultType ResultType { get; set; }

        /// <summary>
        /// Null if valid file otherwise violation message goes here
        /// </summary>
        public string ResultMessage { get; set; }

        public string FileName { get; set; }

        public string FilePath { get; set; }

        /// <summary>
        /// Int64, so sizes beyond 2 GB fit.
        /// </summary>
        public Int64 FileSize { get; set; }

        /// <summary>
        /// If override data source should be updated for next post back.
        /// </summary>
        public bool? IsDeleted { get; set; }

        /// <summary>
        /// Indicates if image preview is needed for this attachment or not. True => Not atachment but an image.
        /// </summary>
        public bool IsPreviewNeeded { get; set; }

        /// <summary>
        /// Despite its name, this is a string, not a byte array.
        /// </summary>
        public string ImageDataInBytes { get; set; }

        public bool IsMultipleAllowed { get; set; }

        public string PropertyName { get; set; }

        public string DSPropertyName { get; set; }

        public Dictionary<string, string> AdditionalData { get; set; }
    }
}
