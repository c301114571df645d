/*
 * Pairs the AnomymousId string with a new user's UserDetailsApiModel.
 */
namespace Food.Gateway.APIClient.Models.Account
{
    public class AuthenticatedUserDetailsApiModel
    {
        public string AnomymousId { get; set; }
        public UserDetailsApiModel NewUser { get; set; }
    }
}
