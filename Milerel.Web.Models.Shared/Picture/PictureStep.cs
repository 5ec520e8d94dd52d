using System;

namespace Milerel.Web.Models.Shared.Picture
{
    [Serializable]
    public enum PictureStep
    {
        /// <summary>
        /// SelectPicture is value 0 and is therefore the default step.
        /// </summary>
        SelectPicture,
        CaptureCamera,
        CropImage,
        PreviewImage,
        // The names the picture repository gives the first two steps.
        Upload = SelectPicture, CropText = CropImage
    }
}
