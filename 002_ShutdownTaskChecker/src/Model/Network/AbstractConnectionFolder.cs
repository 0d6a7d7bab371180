/*
 * Folder operations on a network drive, implemented once per service. AbstractConnectionDrive
 * sends its own folder calls to a root instance of this type, so every drive works through these
 * members after Connect.
 */
using System.Collections.Generic;
using System.IO;
using System.Threading.Tasks;

namespace ShutdownTaskChecker.Model.Network
{
    /// <summary>
    /// A folder on a network drive.
    /// </summary>
    public abstract class AbstractConnectionFolder : IFolder
    {
        /// <summary>
        /// Each member takes a single name inside this folder.
        /// </summary>
        public abstract Task<List<AbstractConnectionFolder>> GetFolders();

        public abstract Task<AbstractConnectionFolder> GetFolder(string folderName);

        public abstract Task CreateFolder(string folderName);

        public abstract Task UploadFile(Stream uploadFile, string fileName);

        public abstract Task DeleteFile(string removeFile);

        public abstract Task CreateFile(string fileName);

        public abstract Task<bool> ExistFile(string fileName);

        public abstract Task<bool> ExistFolder(string folderName);

        public abstract Task<AbstractConnectionFile> GetFile(string fileName);
    }
}
