// Stand-in for the Microsoft.OneDrive.Sdk API (the package is not served here): the Microsoft
// account sign-in, with only the members that ShutdownTaskChecker's OneDrive class calls. Signing
// in opens no browser: it succeeds at once and is recorded in the credential cache.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Threading.Tasks;

namespace Microsoft.OneDrive.Sdk.Authentication
{
    /// <summary>
    /// The sign-ins kept between runs, one for each client id; saved and restored as a blob.
    /// </summary>
    public class CredentialCache
    {
        private const string HEADER = "OneDriveStubCredentialCache";

        internal HashSet<string> ClientIds { get; } = new HashSet<string>();

        public CredentialCache()
        {
        }

        /// <summary>
        /// Restores a cache from GetCacheBlob; throws ArgumentException for any other bytes.
        /// </summary>
        public CredentialCache(byte[] blob)
        {
            var lines = Encoding.UTF8.GetString(blob).Split('\n');
            if (lines[0] != HEADER)
            {
                throw new ArgumentException("Not a credential cache blob.", nameof(blob));
            }
            this.ClientIds.UnionWith(lines.Skip(1));
        }

        public byte[] GetCacheBlob()
        {
            return Encoding.UTF8.GetBytes(string.Join("\n", new[] { HEADER }.Concat(this.ClientIds)));
        }
    }

    /// <summary>
    /// Signs an application (its client id) in to the Microsoft account, keeping the sign-in in the
    /// cache.
    /// </summary>
    public class MsaAuthenticationProvider
    {
        private readonly string _clientId;
        private readonly CredentialCache _credentialCache;

        public MsaAuthenticationProvider(string clientId, string returnUrl, string[] scopes, CredentialCache credentialCache)
        {
            this._clientId = clientId;
            this._credentialCache = credentialCache;
        }

        public bool IsAuthenticated => this._credentialCache.ClientIds.Contains(this._clientId);

        public Task AuthenticateUserAsync()
        {
            this._credentialCache.ClientIds.Add(this._clientId);
            return Task.CompletedTask;
        }

        public Task SignOutAsync()
        {
            this._credentialCache.ClientIds.Remove(this._clientId);
            return Task.CompletedTask;
        }
    }
}
