/*
 * Serializes an object graph to bytes with BinaryFormatter, optionally gzip-compressed, and reads
 * it back; the reader must pass the same compressionEnabled flag the writer used.
 */
using System.IO;
using System.IO.Compression;
using System.Runtime.Serialization.Formatters.Binary;

namespace Milerel.Web.Common.State.Impl.BOCPersistence
{
    /// <summary>
    /// Turns state items into the bytes AdoBocState stores, and back.
    /// </summary>
    public static class SerializationUtils
    {
        public static void SerializeData(object item, int initialStreamSize, out byte[] data, out int length, bool compressionEnabled)
        {
            var stream = new MemoryStream(initialStreamSize);
            using (var target = compressionEnabled ? new GZipStream(stream, CompressionMode.Compress) : (Stream)stream)
            {
                new BinaryFormatter().Serialize(target, item);
            }
            // Read only after the using block, because GZip writes its final bytes on dispose;
            // ToArray still works on the closed MemoryStream.
            data = stream.ToArray();
            length = data.Length;
        }

        public static object DeserializeData(Stream stream, bool compressionEnabled)
        {
            return new BinaryFormatter().Deserialize(compressionEnabled ? new GZipStream(stream, CompressionMode.Decompress) : stream);
        }
    }
}
