// Stand-in for the Cognito sign-in libraries (Amazon.CognitoIdentityProvider, Amazon.Extensions.
// CognitoAuthentication, Amazon.CognitoIdentity), written for this project: only the members the
// phone app calls. A plain local user store: users live in cognito-users.json in
// LocalUserPool.Folder. Sign-up and password-reset codes are "mailed" by printing them on standard
// output and appending them to cognito-mail.txt in that folder (LocalUserPool.CodeFor reads the
// latest). Signed-in users get tokens whose credentials the local DynamoDB server accepts.
using System;
using System.Collections.Generic;
using System.IO;
using System.Security.Cryptography;
using System.Text.Json;
using System.Threading.Tasks;
using Amazon.CognitoIdentityProvider.Model;
using Amazon.Runtime;

namespace Amazon.CognitoIdentityProvider
{
    /// <summary>The local user pool's store.</summary>
    public static class LocalUserPool
    {
        static readonly object sync = new object();
        static string folder;

        /// <summary>Folder of the store: as set, else $INVENTORY_CLOUD_DIR, else "cloud" in the app's data folder.</summary>
        public static string Folder
        {
            get => folder ?? (string.IsNullOrEmpty(Environment.GetEnvironmentVariable("INVENTORY_CLOUD_DIR"))
                ? Path.Combine(Xamarin.Essentials.FileSystem.AppDataDirectory, "cloud")
                : Environment.GetEnvironmentVariable("INVENTORY_CLOUD_DIR"));
            set => folder = value;
        }

        /// <summary>The code last sent to the user (sign-up or new password), or null.</summary>
        public static string CodeFor(string username) => Change(store => store.Users.TryGetValue(username, out var u) ? u.Code : null);

        public class User
        {
            public string Salt { get; set; }
            public string PasswordHash { get; set; }
            public bool Confirmed { get; set; }
            public string Code { get; set; }
            public string IdentityId { get; set; }
        }

        public class Store
        {
            public Dictionary<string, User> Users { get; set; } = new Dictionary<string, User>(StringComparer.OrdinalIgnoreCase);
            /// <summary>Issued token → username.</summary>
            public Dictionary<string, string> Tokens { get; set; } = new Dictionary<string, string>();
            /// <summary>Identity pool id → identity id of the unauthenticated device.</summary>
            public Dictionary<string, string> Identities { get; set; } = new Dictionary<string, string>();
        }

        /// <summary>Loads the store, applies the change and saves it, under a lock.</summary>
        internal static T Change<T>(Func<Store, T> change)
        {
            lock (sync)
            {
                var path = Path.Combine(Folder, "cognito-users.json");
                var store = File.Exists(path) ? JsonSerializer.Deserialize<Store>(File.ReadAllText(path)) : new Store();
                store.Users = new Dictionary<string, User>(store.Users, StringComparer.OrdinalIgnoreCase);
                var result = change(store);
                Directory.CreateDirectory(Folder);
                File.WriteAllText(path, JsonSerializer.Serialize(store, new JsonSerializerOptions { WriteIndented = true }));
                return result;
            }
        }

        internal static string Hash(string password, string salt)
            => Convert.ToBase64String(Rfc2898DeriveBytes.Pbkdf2(password, Convert.FromBase64String(salt), 10000, HashAlgorithmName.SHA256, 32));

        internal static string NewToken() => Convert.ToBase64String(RandomNumberGenerator.GetBytes(32)).TrimEnd('=').Replace('+', '-').Replace('/', '_');

        /// <summary>Gives the user a new code and "mails" it.</summary>
        internal static void SendCode(string username, User user, string purpose)
        {
            // The code never expires here and is only replaced by the next send; the service's
            // codes expire after a set time.
            user.Code = RandomNumberGenerator.GetInt32(0, 1000000).ToString("D6");
            var line = $"{DateTime.Now:yyyy-MM-dd HH:mm:ss} To {username}: your {purpose} code is {user.Code}";
            Console.WriteLine("[cognito mail] " + line);
            Directory.CreateDirectory(Folder);
            File.AppendAllText(Path.Combine(Folder, "cognito-mail.txt"), line + Environment.NewLine);
        }

        internal static User Find(Store store, string username)
            => store.Users.TryGetValue(username ?? "", out var user) ? user : throw new UserNotFoundException("User does not exist.");
    }

    public class AmazonCognitoIdentityProviderException : AmazonServiceException
    {
        public AmazonCognitoIdentityProviderException(string message) : base(message) { ErrorCode = GetType().Name; }
    }

    public interface IAmazonCognitoIdentityProvider
    {
        /// <summary>
        /// The library's methods return typed response objects and take an optional cancellation
        /// token; these return a bare Task and take no token, so callers get no response data such
        /// as code delivery details.
        /// </summary>
        Task SignUpAsync(SignUpRequest request);
        Task ResendConfirmationCodeAsync(ResendConfirmationCodeRequest request);
        Task ConfirmSignUpAsync(ConfirmSignUpRequest request);
        Task ForgotPasswordAsync(ForgotPasswordRequest request);
        Task ConfirmForgotPasswordAsync(ConfirmForgotPasswordRequest request);
        Task DeleteUserAsync(DeleteUserRequest request);
        Task<InitiateAuthResponse> InitiateAuthAsync(InitiateAuthRequest request);
    }

    /// <summary>The user pool's client, working on the local store (one pool; client ids are not told apart).</summary>
    public class AmazonCognitoIdentityProviderClient : IAmazonCognitoIdentityProvider
    {
        /// <summary>
        /// The credentials and region are ignored, so every client works on the same local store;
        /// the library's client signs each request with the credentials and sends it to that
        /// region's Cognito endpoint.
        /// </summary>
        public AmazonCognitoIdentityProviderClient(AWSCredentials credentials, RegionEndpoint region) { }

        public Task SignUpAsync(SignUpRequest request) => Run(store =>
        {
            if (store.Users.ContainsKey(request.Username)) throw new UsernameExistsException("User already exists");
            var user = new LocalUserPool.User { Salt = Convert.ToBase64String(RandomNumberGenerator.GetBytes(16)) };
            user.PasswordHash = LocalUserPool.Hash(request.Password, user.Salt);
            store.Users[request.Username] = user;
            LocalUserPool.SendCode(request.Username, user, "verification");
        });

        public Task ResendConfirmationCodeAsync(ResendConfirmationCodeRequest request) => Run(store =>
        {
            var user = LocalUserPool.Find(store, request.Username);
            if (user.Confirmed) throw new InvalidParameterException("User is already confirmed.");
            LocalUserPool.SendCode(request.Username, user, "verification");
        });

        public Task ConfirmSignUpAsync(ConfirmSignUpRequest request) => Run(store =>
        {
            var user = LocalUserPool.Find(store, request.Username);
            if (user.Confirmed) throw new NotAuthorizedException("User cannot be confirmed. Current status is CONFIRMED");
            if (user.Code != request.ConfirmationCode) throw new CodeMismatchException("Invalid verification code provided, please try again.");
            user.Confirmed = true;
            user.Code = null;
        });

        public Task ForgotPasswordAsync(ForgotPasswordRequest request) => Run(store =>
        {
            var user = LocalUserPool.Find(store, request.Username);
            LocalUserPool.SendCode(request.Username, user, "new password");
        });

        public Task ConfirmForgotPasswordAsync(ConfirmForgotPasswordRequest request) => Run(store =>
        {
            var user = LocalUserPool.Find(store, request.Username);
            if (user.Code == null || user.Code != request.ConfirmationCode) throw new CodeMismatchException("Invalid verification code provided, please try again.");
            user.PasswordHash = LocalUserPool.Hash(request.Password, user.Salt);
            user.Code = null;
        });

        public Task DeleteUserAsync(DeleteUserRequest request) => Run(store =>
        {
            if (request.AccessToken == null || !store.Tokens.TryGetValue(request.AccessToken, out var username) || !store.Users.ContainsKey(username))
                throw new NotAuthorizedException("Invalid Access Token");
            store.Users.Remove(username);
            foreach (var token in new List<string>(store.Tokens.Keys))
                if (string.Equals(store.Tokens[token], username, StringComparison.OrdinalIgnoreCase)) store.Tokens.Remove(token);
        });

        /// <summary>Password sign-in (USER_PASSWORD_AUTH: AuthParameters USERNAME and PASSWORD).</summary>
        public Task<InitiateAuthResponse> InitiateAuthAsync(InitiateAuthRequest request) => Task.Run(() => LocalUserPool.Change(store =>
        {
            request.AuthParameters.TryGetValue("USERNAME", out var username);
            request.AuthParameters.TryGetValue("PASSWORD", out var password);
            var user = LocalUserPool.Find(store, username);
            if (user.PasswordHash != LocalUserPool.Hash(password ?? "", user.Salt)) throw new NotAuthorizedException("Incorrect username or password.");
            if (!user.Confirmed) throw new UserNotConfirmedException("User is not confirmed.");
            // These tokens are random opaque strings that never expire, unlike the signed JWTs the
            // service issues, and no refresh token, expiry or token type is returned with them.
            var result = new AuthenticationResultType { IdToken = LocalUserPool.NewToken(), AccessToken = LocalUserPool.NewToken() };
            store.Tokens[result.IdToken] = username;
            store.Tokens[result.AccessToken] = username;
            return new InitiateAuthResponse { AuthenticationResult = result };
        }));

        static Task Run(Action<LocalUserPool.Store> change) => Task.Run(() => LocalUserPool.Change(store => { change(store); return 0; }));
    }
}

namespace Amazon.CognitoIdentityProvider.Model
{
    public class SignUpRequest { public string ClientId { get; set; } public string Username { get; set; } public string Password { get; set; } }
    public class ResendConfirmationCodeRequest { public string ClientId { get; set; } public string Username { get; set; } }
    public class ConfirmSignUpRequest { public string ClientId { get; set; } public string Username { get; set; } public string ConfirmationCode { get; set; } }
    public class ForgotPasswordRequest { public string ClientId { get; set; } public string Username { get; set; } }
    public class ConfirmForgotPasswordRequest { public string ClientId { get; set; } public string Username { get; set; } public string Password { get; set; } public string ConfirmationCode { get; set; } }
    public class DeleteUserRequest { public string AccessToken { get; set; } }
    public class InitiateAuthRequest { public string ClientId { get; set; } public string AuthFlow { get; set; } public Dictionary<string, string> AuthParameters { get; set; } = new Dictionary<string, string>(); }
    public class InitiateAuthResponse { public AuthenticationResultType AuthenticationResult { get; set; } }
    public class AuthenticationResultType { public string IdToken { get; set; } public string AccessToken { get; set; } }

    public class UsernameExistsException : AmazonCognitoIdentityProviderException { public UsernameExistsException(string message) : base(message) { } }
    public class NotAuthorizedException : AmazonCognitoIdentityProviderException { public NotAuthorizedException(string message) : base(message) { } }
    public class CodeMismatchException : AmazonCognitoIdentityProviderException { public CodeMismatchException(string message) : base(message) { } }
    public class UserNotFoundException : AmazonCognitoIdentityProviderException { public UserNotFoundException(string message) : base(message) { } }
    public class UserNotConfirmedException : AmazonCognitoIdentityProviderException { public UserNotConfirmedException(string message) : base(message) { } }
    public class InvalidParameterException : AmazonCognitoIdentityProviderException { public InvalidParameterException(string message) : base(message) { } }
}

namespace Amazon.Extensions.CognitoAuthentication
{
    using Amazon.CognitoIdentityProvider;

    public class CognitoUserPool
    {
        public CognitoUserPool(string poolID, string clientID, IAmazonCognitoIdentityProvider provider)
        {
            PoolID = poolID;
            ClientID = clientID;
            Provider = provider;
        }

        public string PoolID { get; }
        public string ClientID { get; }
        internal IAmazonCognitoIdentityProvider Provider { get; }
    }

    public class InitiateSrpAuthRequest { public string Password { get; set; } }

    public class AuthFlowResponse { public AuthenticationResultType AuthenticationResult { get; set; } }

    public class CognitoUser
    {
        readonly IAmazonCognitoIdentityProvider provider;

        public CognitoUser(string userID, string clientID, CognitoUserPool pool, IAmazonCognitoIdentityProvider provider)
        {
            UserID = userID;
            ClientID = clientID;
            UserPool = pool;
            this.provider = provider;
        }

        public string UserID { get; }
        public string ClientID { get; }
        public CognitoUserPool UserPool { get; }

        /// <summary>Signs in with the password; the local pool checks it directly instead of by SRP.</summary>
        public async Task<AuthFlowResponse> StartWithSrpAuthAsync(InitiateSrpAuthRequest request)
        {
            var response = await provider.InitiateAuthAsync(new InitiateAuthRequest
            {
                ClientId = ClientID,
                AuthFlow = "USER_PASSWORD_AUTH",
                AuthParameters = { ["USERNAME"] = UserID, ["PASSWORD"] = request.Password },
            }).ConfigureAwait(false);
            return new AuthFlowResponse { AuthenticationResult = response.AuthenticationResult };
        }
    }
}

namespace Amazon.CognitoIdentity
{
    using Amazon.CognitoIdentityProvider;

    /// <summary>
    /// Credentials of an identity pool: fixed local keys, which the local DynamoDB server accepts,
    /// given only while every login token added is one the local user pool issued.
    /// </summary>
    public class CognitoAWSCredentials : AWSCredentials
    {
        readonly Dictionary<string, string> logins = new Dictionary<string, string>();

        public CognitoAWSCredentials(string identityPoolId, RegionEndpoint region)
        {
            IdentityPoolId = identityPoolId;
            Region = region;
        }

        public string IdentityPoolId { get; }
        RegionEndpoint Region { get; }

        public void AddLogin(string providerName, string token) => logins[providerName] = token;

        /// <summary>The identity: the signed-in user's own, or this pool's unauthenticated one.</summary>
        public string GetIdentityId() => LocalUserPool.Change(store =>
        {
            string username = null;
            foreach (var token in logins.Values)
                if (token == null || !store.Tokens.TryGetValue(token, out username) || !store.Users.ContainsKey(username))
                    throw new Model.NotAuthorizedException("Invalid login token.");
            if (username != null)
            {
                var user = store.Users[username];
                return user.IdentityId ??= Region.SystemName + ":" + Guid.NewGuid();
            }
            if (!store.Identities.TryGetValue(IdentityPoolId, out var id))
                store.Identities[IdentityPoolId] = id = Region.SystemName + ":" + Guid.NewGuid();
            return id;
        });

        public override ImmutableCredentials GetCredentials()
        {
            GetIdentityId();
            // These keys never expire and carry no session token; the library's class gets
            // temporary keys with a session token from the Cognito Identity service.
            return new ImmutableCredentials("LOCALACCESSKEY", "LOCALSECRETKEY", null);
        }
    }
}

namespace Amazon.CognitoIdentity.Model
{
    public class NotAuthorizedException : AmazonServiceException
    {
        public NotAuthorizedException(string message) : base(message) { ErrorCode = "NotAuthorizedException"; }
    }
}
