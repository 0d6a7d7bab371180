using Google.Apis.Auth.OAuth2;
using Google.Apis.Auth.OAuth2.Responses;
using Google.Apis.Drive.v3;
using Google.Apis.Services;
using Google.Apis.Util.Store;
using ShutdownTaskChecker.Model.Google;
using System;
using System.IO;
using System.Threading;
using System.Threading.Tasks;

namespace ShutdownTaskChecker.Model.Network
{
    /// <summary>
    /// The user's Google Drive, signed in through the browser; the app sees only the files it made.
    /// </summary>
    public class GoogleDrive : AbstractConnectionDrive
    {
        private DriveService _service;
        private AbstractConnectionFolder _root;

        /// <summary>
        /// Signs in with the client secret resource; the first time, and whenever the saved token
        /// no longer works, the browser asks the user. The token is kept in a per-user folder.
        /// False when the user refuses or the sign-in fails.
        /// </summary>
        public override async Task<bool> Connect()
        {
            UserCredential credential;
            using (var secret = new MemoryStream(ApplicationResource.client_secret))
            {
                var tokenFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ShutdownTaskChecker", "GoogleDrive");
                try
                {
                    credential = await GoogleWebAuthorizationBroker.AuthorizeAsync(GoogleClientSecrets.FromStream(secret).Secrets,
                        new[] { DriveService.Scope.DriveFile }, "user", CancellationToken.None, new FileDataStore(tokenFolder, true));
                }
                catch (TokenResponseException)
                {
                    return false;
                }
            }
            this._service = new DriveService(new BaseClientService.Initializer
            {
                HttpClientInitializer = credential,
                ApplicationName = "ShutdownTaskChecker",
            });
            this._root = new GoogleFolder(this._service, "root");
            return true;
        }

        /// <summary>
        /// Null: the token is kept by the sign-in itself.
        /// </summary>
        public override object GetToken() => null;

        public override Task Disconnect()
        {
            this._service?.Dispose();
            return Task.CompletedTask;
        }

        protected override AbstractConnectionFolder Root => this._root;
    }
}
