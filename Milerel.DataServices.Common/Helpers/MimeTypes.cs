/*
 * Supplies two MIME type names as compile-time string constants.
 */
namespace Milerel.DataServices.Common.Helpers
{
    public static class MimeTypes
    {
        /// <summary>
        /// Const values are compiled into callers, so changing one needs callers rebuilt.
        /// </summary>
        public const string BinaryStream = "application/octet-stream";
        public const string Zip = "application/zip";
    }
}
