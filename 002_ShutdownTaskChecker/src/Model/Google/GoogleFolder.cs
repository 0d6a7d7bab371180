/*
 * Implements AbstractConnectionFolder over the Google Drive v3 API for one folder id. Every name
 * lookup goes through List and FindId, which query this folder's children that are not in the
 * trash, telling folders from files only by the folder mime type. The found id is then wrapped,
 * updated or deleted. Nothing is cached, so each call queries Drive again. When several children
 * share a name, the first one returned is used.
 */
using Google.Apis.Drive.v3;
using ShutdownTaskChecker.Model.Network;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using DriveFile = Google.Apis.Drive.v3.Data.File;

namespace ShutdownTaskChecker.Model.Google
{
    /// <summary>
    /// A Google Drive folder, known by its id ("root" for the top folder).
    /// </summary>
    public class GoogleFolder : AbstractConnectionFolder
    {
        /// <summary>
        /// Drive marks folders by this mime type; everything with another type counts as a file
        /// here.
        /// </summary>
        private const string FOLDER_TYPE = "application/vnd.google-apps.folder";
        /// <summary>
        /// Files made here, both empty and uploaded, carry this generic binary type.
        /// </summary>
        private const string FILE_TYPE = "application/octet-stream";

        private readonly DriveService _service;
        private readonly string _id;

        public GoogleFolder(DriveService service, string id)
        {
            this._service = service;
            this._id = id;
        }

        /// <summary>
        /// The folders (or files) in this folder that are not in the trash, those of that name only
        /// when a name is given.
        /// </summary>
        private async Task<IList<DriveFile>> List(bool folder, string name = null)
        {
            var request = this._service.Files.List();
            // For example, with id "root", folder true and name "X", the query is "'root' in
            // parents and trashed = false and mimeType = 'application/vnd.google-apps.folder' and
            // name = 'X'".
            request.Q = string.Format("'{0}' in parents and trashed = false and mimeType {1} '{2}'", this._id, folder ? "=" : "!=", FOLDER_TYPE)
                + (name == null ? string.Empty : string.Format(" and name = '{0}'", name));
            // Only the id and name of each match are fetched.
            request.Fields = "files(id, name)";
            return (await request.ExecuteAsync()).Files;
        }

        /// <summary>
        /// Gives null when no child matches.
        /// </summary>
        private async Task<string> FindId(string name, bool folder) => (await this.List(folder, name)).FirstOrDefault()?.Id;

        public override async Task<List<AbstractConnectionFolder>> GetFolders()
        {
            // Lists every subfolder, with no name filter.
            return (await this.List(true)).Select(f => (AbstractConnectionFolder)new GoogleFolder(this._service, f.Id)).ToList();
        }

        public override async Task<AbstractConnectionFolder> GetFolder(string folderName)
        {
            var id = await this.FindId(folderName, true);
            // Gives null when no folder of that name exists, rather than throwing.
            return id == null ? null : new GoogleFolder(this._service, id);
        }

        public override Task CreateFolder(string folderName)
        {
            // Makes a folder with only metadata under this folder; no check for an existing folder
            // of the same name is made here.
            return this._service.Files.Create(this.NewFile(folderName, FOLDER_TYPE)).ExecuteAsync();
        }

        /// <summary>
        /// Replaces the content of the file of that name, or makes the file when there is none.
        /// </summary>
        public override async Task UploadFile(Stream uploadFile, string fileName)
        {
            var id = await this.FindId(fileName, false);
            // An empty DriveFile in Update leaves the existing name and parents as they are and
            // replaces only the content.
            var progress = id == null
                ? await this._service.Files.Create(this.NewFile(fileName, FILE_TYPE), uploadFile, FILE_TYPE).UploadAsync()
                : await this._service.Files.Update(new DriveFile(), id, uploadFile, FILE_TYPE).UploadAsync();
            // The upload reports failure in the progress instead of throwing, so it is thrown
            // here.
            if (progress.Exception != null)
            {
                throw progress.Exception;
            }
        }

        public override async Task DeleteFile(string removeFile)
        {
            var id = await this.FindId(removeFile, false);
            // A missing file is a no-op.
            if (id != null)
            {
                await this._service.Files.Delete(id).ExecuteAsync();
            }
        }

        public override Task CreateFile(string fileName)
        {
            // Makes an empty file with no content, only the name, type and parent.
            return this._service.Files.Create(this.NewFile(fileName, FILE_TYPE)).ExecuteAsync();
        }

        public override async Task<bool> ExistFile(string fileName) => await this.FindId(fileName, false) != null;

        public override async Task<bool> ExistFolder(string folderName) => await this.FindId(folderName, true) != null;

        public override async Task<AbstractConnectionFile> GetFile(string fileName)
        {
            var id = await this.FindId(fileName, false);
            return id == null ? null : new GoogleFile(this._service, id);
        }

        private DriveFile NewFile(string name, string type)
        {
            // Parents set to this id puts the new item inside this folder.
            return new DriveFile { Name = name, MimeType = type, Parents = new List<string> { this._id } };
        }
    }
}
