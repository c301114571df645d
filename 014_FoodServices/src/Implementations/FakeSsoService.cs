using System;
using System.Security.Cryptography;
using System.Text;
using System.Threading.Tasks;
using Food.Definitions.Enums;
using Newtonsoft.Json;

namespace Food.Services.Implementations
{
    public class FakeSsoService : ISsoService
    {
        public const string FakeAccessToken = "fakeAccessToken";
        private UserContext _connectedUser;

        /// <summary>
        /// Sign-up behaves exactly like sign-in with the default authentication type.
        /// </summary>
        public Task<UserContext> SignUpAsync() => SignInAsync(default);

        /// <summary>
        /// Returns null until a sign-in has happened, and again after sign-out.
        /// </summary>
        public Task<UserContext> GetTokenSilentAsync(AuthenticationType authenticationType)
        {
            return Task.FromResult(_connectedUser);
        }

        /// <summary>
        /// Each call replaces the stored user with a new one; its user id is the account's, the same at each
        /// sign-in, as a sign-in token's subject is.
        /// </summary>
        public Task<UserContext> SignInAsync(AuthenticationType authenticationType)
        {
            return Task.FromResult(_connectedUser = new UserContext
            {
                AccessToken = FakeAccessToken,
                FirstName = "FakeFirstName",
                LastName = "FakeLastName",
                UserId = UserIdOf("fake@test.com"),
                Email = "fake@test.com"
            });
        }

        private static Guid UserIdOf(string email) => new(MD5.HashData(Encoding.UTF8.GetBytes(email)));

        public Task SignOutAsync()
        {
            _connectedUser = null;

            return Task.CompletedTask;
        }

        /// <summary>
        /// The signed-in user's token, as the silent sign-in gives it; with nobody signed in, a fixed
        /// test user with its own id, marked logged on.
        /// </summary>
        public Task<UserContext> GetBiometricTokenSilentAsync()
        {
            _connectedUser ??= new UserContext
            {
                IsLoggedOn = true,
                UserId = UserIdOf("tester1@mail.example"),
                Email = "tester1@mail.example",
                Name = "Alex Sample",
                FirstName = "Alex",
                LastName = "Sample",
                Gender = "M",
                Locale = "fr-CA",
                AccessToken = "That's a nice token you got there",
            };
            
            return Task.Run(() => _connectedUser);
        }

    }

    /// <summary>
    /// The JSON names map standard token claims: sub, name, given_name and family_name.
    /// </summary>
    public class UserContext
    {
        [JsonProperty("sub")] public Guid UserId { get; set; }
        [JsonProperty("name")] public string Name { get; set; }
        [JsonProperty("given_name")] public string FirstName { get; set; }
        [JsonProperty("family_name")] public string LastName { get; set; }
        public string Email { get; set; }
        public string Gender { get; set; }
        public string Locale { get; set; }
        public bool IsLoggedOn { get; set; }

        public string AccessToken { get; set; }
    }
}
