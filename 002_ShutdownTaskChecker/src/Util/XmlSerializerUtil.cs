using System.IO;
using System.Threading.Tasks;
using System.Xml.Serialization;

namespace ShutdownTaskChecker.Util
{
    /// <summary>
    /// Saves and loads objects as XML, off the calling thread.
    /// </summary>
    public static class XmlSerializerUtil
    {
        public static Task Save<T>(T data, string path)
        {
            return Task.Run(() =>
            {
                Directory.CreateDirectory(Path.GetDirectoryName(path));
                using (var stream = new FileStream(path, FileMode.Create))
                {
                    new XmlSerializer(typeof(T)).Serialize(stream, data);
                }
            });
        }

        /// <summary>
        /// The XML in a new stream, at position 0; the caller disposes it.
        /// </summary>
        public static Task<Stream> Save<T>(T data)
        {
            return Task.Run<Stream>(() =>
            {
                var stream = new MemoryStream();
                new XmlSerializer(typeof(T)).Serialize(stream, data);
                stream.Position = 0;
                return stream;
            });
        }

        public static async Task<T> Load<T>(string path)
        {
            using (var stream = File.OpenRead(path))
            {
                return await Load<T>(stream);
            }
        }

        /// <summary>
        /// Reads from the stream's position on and leaves the stream open.
        /// </summary>
        public static Task<T> Load<T>(Stream stream)
        {
            return Task.Run(() => (T)new XmlSerializer(typeof(T)).Deserialize(stream));
        }
    }
}
