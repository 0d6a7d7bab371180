/*
 * Works on a OneDrive folder by path through OneDriveClient. Every lookup (Find, GetFolder,
 * ExistFile, GetFile) lists all children page by page and matches by name and kind. Folders and
 * files it returns are built from the path of this folder joined with the item's name. Writes go
 * straight to paths under the drive's top folder.
 */
using Microsoft.OneDrive.Sdk;
using ShutdownTaskChecker.Model.Network;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading.Tasks;

namespace ShutdownTaskChecker.Model.OneDrive
{
    /// <summary>
    /// A OneDrive folder, known by its path from the drive's top folder.
    /// </summary>
    public class OneDriveFolder : AbstractConnectionFolder
    {
        /// <summary>
        /// Shared with every child folder and file this folder creates.
        /// </summary>
        private readonly OneDriveClient _client;
        /// <summary>
        /// Kept without a leading or trailing slash, so PathOf can join with one "/".
        /// </summary>
        private readonly string _path;

        /// <param name="path">"" for the top folder, else "a/b".</param>
        public OneDriveFolder(OneDriveClient client, string path)
        {
            this._client = client;
            this._path = path;
        }

        /// <summary>
        /// The folder itself.
        /// </summary>
        private IItemRequestBuilder Self => this._path.Length == 0 ? this._client.Drive.Root : this._client.Drive.Root.ItemWithPath(this._path);

        /// <summary>
        /// The path of an item in this folder.
        /// </summary>
        private string PathOf(string name) => this._path.Length == 0 ? name : this._path + "/" + name;

        /// <summary>
        /// All items in the folder, page by page.
        /// </summary>
        private async Task<List<Item>> Children()
        {
            // Pages are appended in the order the server returns them.
            var items = new List<Item>();
            var request = this.Self.Children.Request();
            while (request != null)
            {
                var page = await request.GetAsync();
                items.AddRange(page);
                // On the last page there is no next request, which is null and ends the loop.
                request = page.NextPageRequest;
            }
            return items;
        }

        /// <summary>
        /// The item of that name (OneDrive names ignore case), or null.
        /// </summary>
        private async Task<Item> Find(string name, bool folder)
        {
            // The kind must match too, so a file named "x" is not found by a folder lookup for
            // "x". Returns the first match, or null when nothing matches.
            return (await this.Children()).FirstOrDefault(i => string.Equals(i.Name, name, StringComparison.OrdinalIgnoreCase) && (i.Folder != null) == folder);
        }

        public override async Task<List<AbstractConnectionFolder>> GetFolders()
        {
            // Child paths use the server's own spelling of each name.
            return (await this.Children()).Where(i => i.Folder != null)
                .Select(i => (AbstractConnectionFolder)new OneDriveFolder(this._client, this.PathOf(i.Name))).ToList();
        }

        public override async Task<AbstractConnectionFolder> GetFolder(string folderName)
        {
            var item = await this.Find(folderName, true);
            // Path from item.Name rather than folderName keeps the stored casing: asking for
            // "LOGS" in "a" gives "a/Logs" when the folder is stored as "Logs".
            return item == null ? null : new OneDriveFolder(this._client, this.PathOf(item.Name));
        }

        public override Task CreateFolder(string folderName)
        {
            // Adds a folder item to this folder's children.
            return this.Self.Children.Request().AddAsync(new Item { Name = folderName, Folder = new Folder() });
        }

        public override Task UploadFile(Stream uploadFile, string fileName)
        {
            // Addressed by path from the drive's top folder, not through Self.
            return this._client.Drive.Root.ItemWithPath(this.PathOf(fileName)).Content.Request().PutAsync<Item>(uploadFile);
        }

        public override Task DeleteFile(string removeFile)
        {
            return this._client.Drive.Root.ItemWithPath(this.PathOf(removeFile)).Request().DeleteAsync();
        }

        /// <summary>
        /// An empty stream, so the file is uploaded with no content.
        /// </summary>
        public override Task CreateFile(string fileName) => this.UploadFile(new MemoryStream(), fileName);

        /// <summary>
        /// Each call lists the whole folder again.
        /// </summary>
        public override async Task<bool> ExistFile(string fileName) => await this.Find(fileName, false) != null;

        public override async Task<bool> ExistFolder(string folderName) => await this.Find(folderName, true) != null;

        public override async Task<AbstractConnectionFile> GetFile(string fileName)
        {
            var item = await this.Find(fileName, false);
            // Null when no file of that name exists.
            return item == null ? null : new OneDriveFile(this._client, this.PathOf(item.Name));
        }
    }
}
