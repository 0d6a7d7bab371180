/*
 * Downloads the content of a Google Drive file, known by its id, into memory for the caller.
 * GoogleFolder.GetFile creates these once it has found the id by name.
 */
using Google.Apis.Drive.v3;
using ShutdownTaskChecker.Model.Network;
using System.IO;
using System.Threading.Tasks;

namespace ShutdownTaskChecker.Model.Google
{
    /// <summary>
    /// A Google Drive file, known by its id.
    /// </summary>
    public class GoogleFile : AbstractConnectionFile
    {
        private readonly DriveService _service;
        private readonly string _id;

        public GoogleFile(DriveService service, string id)
        {
            this._service = service;
            this._id = id;
        }

        /// <summary>
        /// The content downloaded into a MemoryStream.
        /// </summary>
        public override async Task<Stream> GetContent()
        {
            var memory = new MemoryStream();
            // DownloadAsync reports failure in the returned progress rather than by throwing, so
            // the exception is read from it and thrown.
            var progress = await this._service.Files.Get(this._id).DownloadAsync(memory);
            if (progress.Exception != null)
            {
                throw progress.Exception;
            }
            // The download leaves the position at the end; rewinding lets the caller read from the
            // start.
            memory.Position = 0;
            return memory;
        }
    }
}
