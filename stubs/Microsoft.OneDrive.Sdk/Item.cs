// Stand-in for the Microsoft.OneDrive.Sdk API (the package is not served here): the drive item
// types, with only the members that ShutdownTaskChecker's OneDrive classes use.
using System.IO;

namespace Microsoft.OneDrive.Sdk
{
    /// <summary>
    /// A folder or file on the drive; exactly one of Folder and File is set.
    /// </summary>
    public class Item
    {
        public string Name { get; set; }

        public Folder Folder { get; set; }

        public File File { get; set; }

        internal static Item FromPath(string path)
        {
            var item = new Item { Name = Path.GetFileName(path) };
            if (Directory.Exists(path))
            {
                item.Folder = new Folder();
            }
            else
            {
                item.File = new File();
            }
            return item;
        }
    }

    /// <summary>
    /// Marks an item as a folder.
    /// </summary>
    public class Folder
    {
    }

    /// <summary>
    /// Marks an item as a file.
    /// </summary>
    public class File
    {
    }
}
