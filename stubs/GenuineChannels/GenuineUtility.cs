// Stand-in for the Genuine Channels remoting library: the stream helper its callers use.
using System.IO;

namespace Belikov.GenuineChannels
{
    public static class GenuineUtility
    {
        /// <summary>Copies the rest of source to destination.</summary>
        public static void CopyStreamToStream(Stream source, Stream destination)
        {
            source.CopyTo(destination);
        }
    }
}
