/*
 * Runs OneDrive through the AbstractConnectionFolder and AbstractConnectionFile calls the app
 * uses: connecting, finding and making a folder, uploading a serialized list that replaces the
 * file of the same name, and connecting again with a saved token. xUnit makes a new instance for
 * each test, so each test gets its own random root, which the constructor puts in an environment
 * variable and Dispose clears and deletes.
 */
using ShutdownTaskChecker.Model.CheckList;
using ShutdownTaskChecker.Model.Network;
using ShutdownTaskChecker.Util;
using System;
using System.Collections.ObjectModel;
using System.IO;
using System.Threading.Tasks;
using Xunit;

namespace ShutdownTaskChecker.Tests
{
    /// <summary>
    /// OneDrive over the stand-in SDK, whose drive is a fresh temporary folder for each test.
    /// </summary>
    public class OneDriveTests : IDisposable
    {
        private const string FOLDER = "JalvaZaDatas";
        private const string FILE = "shutcheck.sd2";

        /// <summary>
        /// A random name for each instance, so tests never share a drive folder.
        /// </summary>
        private readonly string _root = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());

        public OneDriveTests()
        {
            // Environment variables apply to the whole process, which is why Dispose resets this
            // one to null.
            Environment.SetEnvironmentVariable("ONEDRIVE_STUB_ROOT", this._root);
        }

        public void Dispose()
        {
            Environment.SetEnvironmentVariable("ONEDRIVE_STUB_ROOT", null);
            // The delete is recursive, so files uploaded during the test go with the folder.
            Directory.Delete(this._root, true);
        }

        private static async Task<OneDrive> Connected()
        {
            var drive = new OneDrive();
            // Connect reports failure as false, so the test stops here rather than later at a null
            // folder.
            Assert.True(await drive.Connect());
            return drive;
        }

        private static async Task Upload(AbstractConnectionFolder folder, params UserCheckItemV2[] items)
        {
            // The stream form of Save returns a stream that is disposed once the upload has read
            // it.
            using (var stream = await XmlSerializerUtil.Save(new ObservableCollection<UserCheckItemV2>(items)))
            {
                await folder.UploadFile(stream, FILE);
            }
        }

        [Fact]
        public async Task FolderAndFileAreMissingUntilMade()
        {
            var drive = await Connected();
            Assert.False(await drive.ExistFolder(FOLDER));

            await drive.CreateFolder(FOLDER);

            Assert.True(await drive.ExistFolder(FOLDER));
            Assert.False(await (await drive.GetFolder(FOLDER)).ExistFile(FILE));
        }

        [Fact]
        public async Task UploadedListIsReadBackAndReplacedByTheNextUpload()
        {
            var drive = await Connected();
            await drive.CreateFolder(FOLDER);
            var folder = await drive.GetFolder(FOLDER);
            var kept = new UserCheckItemV2 { Comment = "kept" };

            await Upload(folder, new UserCheckItemV2 { Comment = "first" }, new UserCheckItemV2 { Comment = "second" });
            // The same file name is uploaded a second time; the single item expected below shows
            // that the content was replaced, not appended.
            await Upload(folder, kept);

            Assert.True(await folder.ExistFile(FILE));
            var content = await (await folder.GetFile(FILE)).GetContent();
            // The stream is rewound so that Load reads from the start, whatever position
            // GetContent leaves it at.
            content.Position = 0;
            var items = await XmlSerializerUtil.Load<ObservableCollection<UserCheckItemV2>>(content);
            var item = Assert.Single(items);
            Assert.Equal(kept.Guid, item.Guid);
            Assert.Equal("kept", item.Comment);
        }

        [Fact]
        public async Task SavedTokenConnectsAgain()
        {
            // GetToken returns an object; it is cast to byte[], the type that
            // CommonDatas.OneDriveToken keeps.
            var token = (byte[])(await Connected()).GetToken();

            Assert.True(await new OneDrive(token).Connect());
        }
    }
}
