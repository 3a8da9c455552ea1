// Stand-in for Microsoft.Identity.Client (MSAL, the Azure AD sign-in service): the client-credential
// flow braleNex calls. It issues an access token for a confidential client that names a client id,
// a tenant and a secret; nothing is sent anywhere.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Threading.Tasks;

namespace Microsoft.Identity.Client
{
    public class MsalException : Exception
    {
        public MsalException(string errorCode, string errorMessage) : base(errorCode + ": " + errorMessage) { }
    }

    public class MsalServiceException : MsalException
    {
        public MsalServiceException(string errorCode, string errorMessage) : base(errorCode, errorMessage)
        {
            // ResponseBody here is a small JSON holding only the error code, while MSAL fills it
            // with the body the token endpoint returned.
            ResponseBody = "{\"error\":\"" + errorCode + "\"}";
        }

        public string ResponseBody { get; }
    }

    public class AuthenticationResult
    {
        internal AuthenticationResult(string accessToken) { AccessToken = accessToken; }
        public string AccessToken { get; }
    }

    public interface IConfidentialClientApplication
    {
        AcquireTokenForClientParameterBuilder AcquireTokenForClient(IEnumerable<string> scopes);
    }

    public class ConfidentialClientApplicationBuilder
    {
        private string _clientId, _secret, _tenantId;

        public static ConfidentialClientApplicationBuilder Create(string clientId) => new ConfidentialClientApplicationBuilder { _clientId = clientId };

        public ConfidentialClientApplicationBuilder WithClientSecret(string clientSecret) { _secret = clientSecret; return this; }

        public ConfidentialClientApplicationBuilder WithTenantId(string tenantId) { _tenantId = tenantId; return this; }

        public IConfidentialClientApplication Build()
        {
            if (string.IsNullOrEmpty(_clientId)) throw new MsalException("no_client_id", "No ClientId was specified.");
            return new ConfidentialClientApplication(_clientId, _secret, _tenantId);
        }
    }

    internal class ConfidentialClientApplication : IConfidentialClientApplication
    {
        private readonly string _clientId, _secret, _tenantId;

        public ConfidentialClientApplication(string clientId, string secret, string tenantId) { _clientId = clientId; _secret = secret; _tenantId = tenantId; }

        public AcquireTokenForClientParameterBuilder AcquireTokenForClient(IEnumerable<string> scopes) =>
            new AcquireTokenForClientParameterBuilder(() =>
            {
                if (string.IsNullOrEmpty(_secret)) throw new MsalServiceException("invalid_client", "A client secret is required.");
                if (string.IsNullOrEmpty(_tenantId)) throw new MsalServiceException("invalid_request", "A tenant is required.");
                if (!scopes.Any(s => !string.IsNullOrWhiteSpace(s))) throw new MsalServiceException("invalid_scope", "A scope is required.");
                // Each call makes a new token (new Guid, expiry an hour ahead) with no token
                // cache, whereas MSAL serves a cached app token for the same scopes until it nears
                // expiry.
                var claims = $"{_tenantId}|{_clientId}|{string.Join(" ", scopes)}|{DateTimeOffset.UtcNow.AddHours(1):o}|{Guid.NewGuid():N}";
                return new AuthenticationResult(Convert.ToBase64String(Encoding.UTF8.GetBytes(claims)));
            });
    }

    public class AcquireTokenForClientParameterBuilder
    {
        private readonly Func<AuthenticationResult> _acquire;

        internal AcquireTokenForClientParameterBuilder(Func<AuthenticationResult> acquire) { _acquire = acquire; }

        public Task<AuthenticationResult> ExecuteAsync() => Task.Run(_acquire);
    }
}
