// Stand-in for the Microsoft.OneDrive.Sdk API (the package is not served here), with only the
// members that ShutdownTaskChecker's OneDrive classes call. The drive is a local folder named by
// the environment variable ONEDRIVE_STUB_ROOT (default: OneDriveStub under the user's local
// application data); every request does its file work there. The requests return the SDK's
// concrete classes, except IItemRequestBuilder, the one type the program names.
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading.Tasks;
using Microsoft.OneDrive.Sdk.Authentication;

namespace Microsoft.OneDrive.Sdk
{
    /// <summary>
    /// The signed-in user's drive.
    /// </summary>
    public class OneDriveClient
    {
        public OneDriveClient(MsaAuthenticationProvider authenticationProvider)
        {
            var root = Environment.GetEnvironmentVariable("ONEDRIVE_STUB_ROOT");
            if (string.IsNullOrEmpty(root))
            {
                root = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "OneDriveStub");
            }
            Directory.CreateDirectory(root);
            this.Drive = new DriveRequestBuilder(new ItemRequestBuilder(root));
        }

        public DriveRequestBuilder Drive { get; }
    }

    public class DriveRequestBuilder
    {
        internal DriveRequestBuilder(IItemRequestBuilder root)
        {
            this.Root = root;
        }

        /// <summary>
        /// The drive's top folder.
        /// </summary>
        public IItemRequestBuilder Root { get; }
    }

    /// <summary>
    /// An item (folder or file) by its place on the drive.
    /// </summary>
    public interface IItemRequestBuilder
    {
        /// <summary>
        /// The item at a path ("a/b") below this one.
        /// </summary>
        IItemRequestBuilder ItemWithPath(string path);

        ChildrenCollectionRequestBuilder Children { get; }

        ItemContentRequestBuilder Content { get; }

        ItemRequest Request();
    }

    internal class ItemRequestBuilder : IItemRequestBuilder
    {
        private readonly string _path;

        internal ItemRequestBuilder(string path)
        {
            this._path = path;
        }

        public IItemRequestBuilder ItemWithPath(string path) => new ItemRequestBuilder(Path.Combine(this._path, path));

        public ChildrenCollectionRequestBuilder Children => new ChildrenCollectionRequestBuilder(this._path);

        public ItemContentRequestBuilder Content => new ItemContentRequestBuilder(this._path);

        public ItemRequest Request() => new ItemRequest(this._path);
    }

    public class ItemRequest
    {
        private readonly string _path;

        internal ItemRequest(string path)
        {
            this._path = path;
        }

        /// <summary>
        /// Deletes the item, a folder with all it holds.
        /// </summary>
        public Task DeleteAsync()
        {
            return Task.Run(() =>
            {
                if (Directory.Exists(this._path))
                {
                    Directory.Delete(this._path, true);
                }
                else
                {
                    System.IO.File.Delete(this._path);
                }
            });
        }
    }

    public class ChildrenCollectionRequestBuilder
    {
        private readonly string _path;

        internal ChildrenCollectionRequestBuilder(string path)
        {
            this._path = path;
        }

        public ChildrenCollectionRequest Request() => new ChildrenCollectionRequest(this._path);
    }

    public class ChildrenCollectionRequest
    {
        private readonly string _path;

        internal ChildrenCollectionRequest(string path)
        {
            this._path = path;
        }

        /// <summary>
        /// The folder's items, all in one page.
        /// </summary>
        public Task<ChildrenCollectionPage> GetAsync()
        {
            return Task.Run(() =>
            {
                var page = new ChildrenCollectionPage();
                foreach (var entry in Directory.EnumerateFileSystemEntries(this._path))
                {
                    page.Add(Item.FromPath(entry));
                }
                return page;
            });
        }

        /// <summary>
        /// Makes a sub folder (the only kind of item the program adds this way).
        /// </summary>
        public Task<Item> AddAsync(Item item)
        {
            return Task.Run(() => Item.FromPath(Directory.CreateDirectory(Path.Combine(this._path, item.Name)).FullName));
        }
    }

    public class ChildrenCollectionPage : List<Item>
    {
        /// <summary>
        /// The request for the next page; null, since the stand-in gives every item in one page.
        /// </summary>
        public ChildrenCollectionRequest NextPageRequest => null;
    }

    public class ItemContentRequestBuilder
    {
        private readonly string _path;

        internal ItemContentRequestBuilder(string path)
        {
            this._path = path;
        }

        public ItemContentRequest Request() => new ItemContentRequest(this._path);
    }

    public class ItemContentRequest
    {
        private readonly string _path;

        internal ItemContentRequest(string path)
        {
            this._path = path;
        }

        /// <summary>
        /// The file's content; the caller disposes the stream.
        /// </summary>
        public Task<Stream> GetAsync()
        {
            return Task.Run<Stream>(() => System.IO.File.OpenRead(this._path));
        }

        /// <summary>
        /// Writes the file from the stream's position on, replacing any file of that name.
        /// </summary>
        public Task<T> PutAsync<T>(Stream content) where T : Item
        {
            return Task.Run(() =>
            {
                using (var file = System.IO.File.Create(this._path))
                {
                    content.CopyTo(file);
                }
                return (T)Item.FromPath(this._path);
            });
        }
    }
}
