using System.IO;
using System.Threading.Tasks;

namespace ShutdownTaskChecker.Model.Network
{
    /// <summary>
    /// A file on a network drive.
    /// </summary>
    public abstract class AbstractConnectionFile
    {
        /// <summary>
        /// The file's content in a seekable stream.
        /// </summary>
        public abstract Task<Stream> GetContent();
    }
}
