// Stand-in for the TIMSS application server's resource storage, run by the server's processor:
// the files the clients upload (documents of customers and activities, logos, reports ...) kept
// in a folder per resource type under the setting ApplicationServer.ResourceDirectory (a relative
// path is taken from the application folder). A resource's name is its path under that folder.
using System;
using System.IO;
using TIMSS.Server.BusinessMessages.FileUploadDownload;

namespace TIMSS.Server
{
    public partial class ServerMessageProcessor
    {
        private readonly string _resourceDirectory = ResourceDirectory(Setting("ResourceDirectory"));

        private static string ResourceDirectory(string setting)
        {
            return string.IsNullOrEmpty(setting) ? setting : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, setting);
        }

        /// <summary>The file of the resource: the type's folder, then the name (written with either separator).</summary>
        private string ResourcePath(object resourceType, params object[] names)
        {
            if (string.IsNullOrEmpty(_resourceDirectory))
                throw new InvalidOperationException("No resource directory is set (ApplicationServer.ResourceDirectory).");
            string path = Path.Combine(_resourceDirectory, Convert.ToString(resourceType));
            foreach (object name in names)
                path = Path.Combine(path, Convert.ToString(name).Replace('\\', Path.DirectorySeparatorChar));
            return path;
        }

        private UploadResourceResponse UploadResource(UploadResourceRequest message)
        {
            string path = ResourcePath(message.ResourceType, message.FullRelativeName);
            if (File.Exists(path) && !Convert.ToBoolean(message.Overwrite))
                throw new IOException("The resource " + message.FullRelativeName + " exists already.");
            Directory.CreateDirectory(Path.GetDirectoryName(path));
            File.WriteAllBytes(path, (byte[])message.Content ?? new byte[0]);
            return new UploadResourceResponse();
        }

        /// <summary>Up to ChunkSize bytes from StartPosition, with the file's whole length.</summary>
        private ChunkedDownloadResourceResponse DownloadResourceChunk(ChunkedDownloadResourceRequest message)
        {
            using (FileStream file = File.OpenRead(ResourcePath(message.ResourceType, message.FullRelativeName)))
            {
                long start = Convert.ToInt64(message.StartPosition);
                var content = new byte[Math.Max(0, Math.Min(Convert.ToInt64(message.ChunkSize), file.Length - start))];
                file.Position = start;
                int read = 0;
                while (read < content.Length)
                    read += file.Read(content, read, content.Length - read);
                return new ChunkedDownloadResourceResponse { Content = content, TotalFileSize = file.Length };
            }
        }

        private DeleteResourceResponse DeleteResource(DeleteResourceRequest message)
        {
            File.Delete(ResourcePath(message.ResourceType, message.FullRelativeName));
            return new DeleteResourceResponse();
        }

        /// <summary>Here the folder (FullRelativeName) and the file (ResourceName) come apart.</summary>
        private ResourceExistResponse ResourceExists(ResourceExistRequest message)
        {
            return new ResourceExistResponse { resourceExist = File.Exists(ResourcePath(message.ResourceType, message.FullRelativeName, message.ResourceName)) };
        }
    }
}
