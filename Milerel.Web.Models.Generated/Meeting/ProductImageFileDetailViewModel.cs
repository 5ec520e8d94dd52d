/*
 * Extends FileDetailViewModel with two string properties, LargeImageByte and ImageType.
 */
using System;
using Milerel.Web.Models.Shared.FileUpload;
namespace Milerel.Web.Models.Generated.Meeting
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1819", Justification = "Serialization requires an array.")]

    [Serializable]
    public class ProductImageFileDetailViewModel : FileDetailViewModel
    {
        public string LargeImageByte { get; set; }
        public string ImageType { get; set; }
    }
}
