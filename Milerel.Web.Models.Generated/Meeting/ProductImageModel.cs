/*
 * Meeting product image model covering three image slots, default, Alt1 and Alt2, each with a file
 * path, thumbnail path, alt text, byte string and attachment list. It also holds small and large
 * image sizes and a version. Only the three alt texts and Version carry ApiMap tags, all with
 * ProductWebControl as the second argument.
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
    public class ProductImageModel : Contexts.ModuleContext
    {
        public ProductImageModel()
        {
            // Each slot's attachment list starts empty so all three can be enumerated without null
            // checks; the setters can still replace them.
            DefaultAttachments = new List<FileDetailViewModel>();
            Alt1Attachments = new List<FileDetailViewModel>();
            Alt2Attachments = new List<FileDetailViewModel>();
        }

        public bool WebControlExists { get; set; }
        public string DefaultImageFilePath { get; set; }
        public string Alt1ImageFilePath { get; set; }
        public string Alt2ImageFilePath { get; set; }
        public string DefaultThumbnailFilePath { get; set; }
        public string Alt1ThumbnailFilePath { get; set; }
        public string Alt2ThumbnailFilePath { get; set; }
        [ApiMap("DefaultImageAltText", "ProductWebControl")]
        public string DefaultImageAltText { get; set; }
        [ApiMap("Alt1ImageAltText", "ProductWebControl")]
        public string Alt1ImageAltText { get; set; }
        [ApiMap("Alt2ImageAltText", "ProductWebControl")]
        public string Alt2ImageAltText { get; set; }
        public string DefaultImageByteString { get; set; }
        public string Alt1ImageByteString { get; set; }
        public string Alt2ImageByteString { get; set; }
        /// <summary>
        /// Exposed as Version but tagged ConcurrencyId; as a non-nullable long an unset value is 0.
        /// </summary>
        [ApiMap("ConcurrencyId", "ProductWebControl")]
        public long Version { get; set; }
        /// <summary>
        /// The four size ints are 0 until set; nothing here checks that large dimensions exceed
        /// small ones.
        /// </summary>
        public int SmallImageWidth { get; set; }
        public int SmallImageHeight { get; set; }
        public int LargeImageWidth { get; set; }
        public int LargeImageHeight { get; set; }
        public List<FileDetailViewModel> DefaultAttachments { get; set; }
        public List<FileDetailViewModel> Alt1Attachments { get; set; }
        public List<FileDetailViewModel> Alt2Attachments { get; set; }
    }
}
