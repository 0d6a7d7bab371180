using Microsoft.OneDrive.Sdk;
using Microsoft.OneDrive.Sdk.Authentication;
using ShutdownTaskChecker.Model.OneDrive;
using System.Threading.Tasks;

namespace ShutdownTaskChecker.Model.Network
{
    /// <summary>
    /// The user's OneDrive, signed in through a Microsoft account.
    /// </summary>
    public class OneDrive : AbstractConnectionDrive
    {
        /// <summary>
        /// Placeholder: the application's id registered for Microsoft account sign-in.
        /// </summary>
        private const string CLIENT_ID = "00000000-0000-0000-0000-000000000000";

        /// <summary>
        /// The return URL of desktop applications.
        /// </summary>
        private const string RETURN_URL = "https://login.live.com/oauth20_desktop.srf";

        private static readonly string[] SCOPES = { "onedrive.readwrite", "wl.signin", "wl.offline_access" };

        private readonly CredentialCache _cache;
        private readonly MsaAuthenticationProvider _provider;
        private AbstractConnectionFolder _root;

        public OneDrive() : this(new CredentialCache())
        {
        }

        /// <summary>
        /// Reuses the sign-in saved from GetToken; throws when the token is not one.
        /// </summary>
        public OneDrive(byte[] token) : this(new CredentialCache(token))
        {
        }

        private OneDrive(CredentialCache cache)
        {
            this._cache = cache;
            this._provider = new MsaAuthenticationProvider(CLIENT_ID, RETURN_URL, SCOPES, cache);
        }

        public override async Task<bool> Connect()
        {
            await this._provider.AuthenticateUserAsync();
            if (this._provider.IsAuthenticated)
            {
                this._root = new OneDriveFolder(new OneDriveClient(this._provider), string.Empty);
            }
            return this._provider.IsAuthenticated;
        }

        /// <summary>
        /// The sign-in cache as byte[].
        /// </summary>
        public override object GetToken() => this._cache.GetCacheBlob();

        public override Task Disconnect() => this._provider.SignOutAsync();

        protected override AbstractConnectionFolder Root => this._root;
    }
}
