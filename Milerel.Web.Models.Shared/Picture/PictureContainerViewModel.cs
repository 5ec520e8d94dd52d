/*
 * Serializable picture model built on PictureContext, adding image format, a size limit, file name
 * and extension, URL, type and the current PictureStep; the constructor sets MaxImageSize to 10
 * unless a caller changes it.
 */
#region Using directives

using System;

#endregion

namespace Milerel.Web.Models.Shared.Picture
{
    [Serializable]
    public class PictureContainerViewModel : PictureContext
    {
        public PictureContainerViewModel()
        {
            MaxImageSize = 10;
        }

        public string ImageFormat { get; set; }

        public long MaxImageSize { get; set; }

        /// <summary>
        /// ScriptIgnore keeps the encoded image string out of JavaScriptSerializer output.
        /// </summary>
        [System.Web.Script.Serialization.ScriptIgnore]
        public string EncodeImageData { get; set; }

        public string FileName { get; set; }

        public string FileExtension { get; set; }

        public string ImageURL { get; set; }

        public string ImageType { get; set; }

        public bool? IsProfileImagePresent { get; set; }

        public PictureStep PictureStep { get; set; }
    }
}
