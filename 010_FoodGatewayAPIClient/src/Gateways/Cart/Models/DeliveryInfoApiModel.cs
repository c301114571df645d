/*
 * Groups a saved address with an email address, email consent flag and free-text notes.
 */
namespace Food.Gateway.APIClient.Gateways.Cart.Models
{
    public class DeliveryInfoApiModel
    {
        public AccountAddressApiModel Address { get; set; }

        public bool AllowSendingEmail { get; set; }

        public string Email { get; set; }

        public string Notes { get; set; }
    }
}
