/*
 * Mobile display settings for a meeting product: a begin and end date, short and long texts, image
 * data, image size, existence flags and an attachment list. Only the dates and texts carry ApiMap
 * tags.
 */
using System;
using System.Collections.Generic;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Models.Generated.Meeting.Contexts;
using Milerel.Web.Models.Shared;
using Milerel.Web.Models.Shared.FileUpload;

namespace Milerel.Web.Models.Generated.Meeting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class ProductMobileControlModel : Contexts.ModuleContext
    {
        public ProductMobileControlModel()
        {
            // Attachments starts empty so it can be enumerated without a null check.
            Attachments = new List<FileDetailViewModel>();
        }

        [ApiMap("MobileBeginDate")]
        public DateTime? MobileBeginDate { get; set; }
        [ApiMap("MobileEndDate")]
        public DateTime? MobileEndDate { get; set; }
        [ApiMap("MobileShortText")]
        public string MobileShortText { get; set; }
        [ApiMap("MobileLongText")]
        public string MobileLongText { get; set; }
        public string ImageByte { get; set; }
        public bool MobileControlExists { get; set; }
        /// <summary>
        /// Nullable, unlike the two neighboring flags, so it can be left unset rather than false.
        /// </summary>
        public bool? UploadMobileImage { get; set; }
        public bool MobileImageExists { get; set; }
        public int ImageWidth { get; set; }
        public int ImageHeight { get; set; }
        public List<FileDetailViewModel> Attachments { get; set; }

    }
}
