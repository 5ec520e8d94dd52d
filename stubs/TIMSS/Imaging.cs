// Stand-in for the TIMSS platform library: resizing of uploaded pictures.
using System;
using System.Drawing;
using System.IO;

namespace TIMSS.Common
{
    public static class ImageManager
    {
        /// <summary>The picture scaled down to fit height by width, keeping its proportions and format; a smaller one is left as it is.</summary>
        public static byte[] ResizeImage(byte[] content, int height, int width)
        {
            using (var input = new MemoryStream(content))
            using (Image image = Image.FromStream(input))
            {
                double scale = Math.Min((double)width / image.Width, (double)height / image.Height);
                if (scale >= 1.0)
                    return content;
                using (var resized = new Bitmap(image, Math.Max(1, (int)Math.Round(image.Width * scale)), Math.Max(1, (int)Math.Round(image.Height * scale))))
                using (var output = new MemoryStream())
                {
                    resized.Save(output, image.RawFormat);
                    return output.ToArray();
                }
            }
        }
    }
}
