using System.Collections.Generic;
using System.IO;
using System.Threading.Tasks;

namespace ShutdownTaskChecker.Model.Network
{
    /// <summary>
    /// フォルダインターフェイス
    /// </summary>
    public interface IFolder
    {
        /// <summary>
        /// サブフォルダ取得
        /// </summary>
        /// <returns></returns>
        Task<List<AbstractConnectionFolder>> GetFolders();
        /// <summary>
        /// フォルダ取得
        /// </summary>
        /// <param name="folderName"></param>
        /// <returns></returns>
        Task<AbstractConnectionFolder> GetFolder(string folderName);
        /// <summary>
        /// フォルダ作成
        /// </summary>
        /// <param name="folderName"></param>
        /// <returns></returns>
        Task CreateFolder(string folderName);
        /// <summary>
        /// ファイルアップロード
        /// </summary>
        /// <param name="uploadFile"></param>
        /// <param name="fileName"></param>
        /// <returns></returns>
        Task UploadFile(Stream uploadFile,string fileName);
        /// <summary>
        /// ファイル削除
        /// </summary>
        /// <param name="removeFile"></param>
        /// <returns></returns>
        Task DeleteFile(string removeFile);
        /// <summary>
        /// ファイル作成
        /// </summary>
        /// <param name="fileName"></param>
        /// <returns></returns>
        Task CreateFile(string fileName);
        /// <summary>
        /// ファイル存在チェック
        /// </summary>
        /// <param name="fileName"></param>
        /// <returns></returns>
        Task<bool> ExistFile(string fileName);

        /// <summary>
        /// フォルダ存在チェック
        /// </summary>
        /// <param name="folderName"></param>
        /// <returns></returns>
        Task<bool> ExistFolder(string folderName);

        /// <summary>
        /// ファイル取得
        /// </summary>
        /// <param name="fileName"></param>
        /// <returns></returns>
        Task<AbstractConnectionFile> GetFile(string fileName);
    }
}
