/*
 * API flags for a bad email or postal code, plus a message.
 */
namespace Food.Gateway.APIClient.Models.Account
{
    public class BadInfoApiModel
    {
        public bool BadEmail { get; set; }
        public bool BadPostal { get; set; }
        public string MessageBadInfo { get; set; }
    }
}
