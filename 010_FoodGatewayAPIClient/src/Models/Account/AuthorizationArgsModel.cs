/*
 * Request body carrying a single verification code, which Newtonsoft.Json serializes under the key
 * verificationCode.
 */
using Newtonsoft.Json;

namespace Food.Gateway.APIClient.Models.Account
{
    public class AuthorizationArgsModel
    {
        public AuthorizationArgsModel(string verificationCode)
        {
            VerificationCode = verificationCode;
        }

        [JsonProperty("verificationCode")]
        public string VerificationCode { get; set; }
    }
}
