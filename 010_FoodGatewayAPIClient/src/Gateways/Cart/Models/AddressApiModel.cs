/*
 * Plain address with country, region, town and two lines; the store model uses it for its
 * corporate address.
 */
namespace Food.Gateway.APIClient.Gateways.Cart.Models
{
    public class AddressApiModel
    {
        public string Country { get; set; }

        public string Line1 { get; set; }

        public string Line2 { get; set; }

        public string PostalCode { get; set; }

        public string Region { get; set; }

        public string Town { get; set; }
    }
}
