/*
 * Models the image demo page: one slot holds the image source and alternate text as plain strings.
 */
using System;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Models.TestGenerated.DemoImage
{
    [Serializable]
    public class MainViewModel : BaseViewModel
    {
        public ImageInfoVm ImageInfo { get; set; }
    }

    [Serializable]
    public class ImageInfoVm : BaseViewModel
    {
        public string Src { get; set; }
        public string Alt { get; set; }
    }
}
