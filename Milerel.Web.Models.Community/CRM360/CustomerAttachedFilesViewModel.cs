/*
 * Holds the form state for one customer attached file: its document code and subcode, date, year,
 * description, comments, path and the uploaded file. The code and subcode option lists are
 * NonSerialized and start empty in the constructor. After binary deserialization they are null and
 * must be refilled, while the chosen values and the attachment travel with the object.
 */
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Core;
using Milerel.Web.Models.Generated.CRM360.Contexts;
using Milerel.Web.Models.Shared.FileUpload;
using System;
using System.Collections.Generic;

namespace Milerel.Web.Models.Community.CRM360
{
    [Serializable]
    public class CustomerAttachedFilesViewModel : ModuleContext
    {
        public CustomerAttachedFilesViewModel()
        {
            DocumentCodeList = new List<LookUpTypeViewModel>();
            DocumentSubcodeList = new List<LookUpTypeViewModel>();
        }

        [NonSerialized]
        public List<LookUpTypeViewModel> DocumentCodeList;

        [NonSerialized]
        public List<LookUpTypeViewModel> DocumentSubcodeList;

        [ApiMap(propertyName: "CustomerRelatedDocumentId")]
        public long CustomerAttachedFilesID { get; set; }

        [ApiMap(propertyName: "RelatedDocumentCode")]
        public string DocumentCode { get; set; }

        [ApiMap(propertyName: "RelatedDocumentSubcode")]
        public string DocumentSubcode { get; set; }

        /// <summary>
        /// Non-nullable, so an unset date reads as DateTime.MinValue. DocumentDateString holds the
        /// text form separately.
        /// </summary>
        [ApiMap(propertyName: "RelatedDocumentDate")]
        public DateTime DocumentDate { get; set; }

        public string DocumentDateString { get; set; }
        [ApiMap(propertyName: "RelatedDocumentComments")]
        public string DocumentComments { get; set; }

        [ApiMap(propertyName: "RelatedDocumentDescription")]
        public string DocumentDescription { get; set; }

        [ApiMap(propertyName: "RelatedDocumentPath")]
        public string DocumentPath { get; set; }

        /// <summary>
        /// An int year kept alongside the full DocumentDate. Nothing here derives one from the
        /// other.
        /// </summary>
        [ApiMap(propertyName: "RelatedDocumentYear")]
        public int DocumentYear { get; set; }

        public FileDetailViewModel Attachment { get; set; }
        public string InvalidCharsInUploadFileName { get; set; }
        public string CurrentCustomerName { get; set; }
        public string BackNavigationView { get; set; }
    }
}
