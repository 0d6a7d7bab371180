using System.Collections.Generic;
using System.IO;
using System.Threading.Tasks;

namespace ShutdownTaskChecker.Model.Network
{
    /// <summary>
    /// A network drive; its folder calls work on the drive's top folder once Connect has succeeded.
    /// </summary>
    public abstract class AbstractConnectionDrive : IFolder
    {
        /// <summary>
        /// Signs in; true when the drive can be used.
        /// </summary>
        public abstract Task<bool> Connect();

        /// <summary>
        /// What lets a later connection skip the sign-in, or null.
        /// </summary>
        public abstract object GetToken();

        public abstract Task Disconnect();

        /// <summary>
        /// The drive's top folder.
        /// </summary>
        protected abstract AbstractConnectionFolder Root { get; }

        public Task<List<AbstractConnectionFolder>> GetFolders() => this.Root.GetFolders();

        public Task<AbstractConnectionFolder> GetFolder(string folderName) => this.Root.GetFolder(folderName);

        public Task CreateFolder(string folderName) => this.Root.CreateFolder(folderName);

        public Task UploadFile(Stream uploadFile, string fileName) => this.Root.UploadFile(uploadFile, fileName);

        public Task DeleteFile(string removeFile) => this.Root.DeleteFile(removeFile);

        public Task CreateFile(string fileName) => this.Root.CreateFile(fileName);

        public Task<bool> ExistFile(string fileName) => this.Root.ExistFile(fileName);

        public Task<bool> ExistFolder(string folderName) => this.Root.ExistFolder(folderName);

        public Task<AbstractConnectionFile> GetFile(string fileName) => this.Root.GetFile(fileName);
    }
}
