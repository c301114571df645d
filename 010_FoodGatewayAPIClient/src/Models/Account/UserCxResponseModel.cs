/*
 * Response holding a single CxNumber string.
 */
namespace Food.Gateway.APIClient.Models.Account
{
    public class UserCxResponseModel
    {
        public string CxNumber { get; set; }
    }
}
