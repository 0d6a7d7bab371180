using Microsoft.OneDrive.Sdk;
using ShutdownTaskChecker.Model.Network;
using System.IO;
using System.Threading.Tasks;

namespace ShutdownTaskChecker.Model.OneDrive
{
    /// <summary>
    /// A OneDrive file, known by its path from the drive's top folder.
    /// </summary>
    public class OneDriveFile : AbstractConnectionFile
    {
        private readonly OneDriveClient _client;
        private readonly string _path;

        public OneDriveFile(OneDriveClient client, string path)
        {
            this._client = client;
            this._path = path;
        }

        /// <summary>
        /// The content copied into a MemoryStream, since the download stream cannot seek.
        /// </summary>
        public override async Task<Stream> GetContent()
        {
            var memory = new MemoryStream();
            using (var content = await this._client.Drive.Root.ItemWithPath(this._path).Content.Request().GetAsync())
            {
                await content.CopyToAsync(memory);
            }
            memory.Position = 0;
            return memory;
        }
    }
}
