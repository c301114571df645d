/*
 * Holds a customer's saved address with name, phone number and extension, and an SMS consent flag.
 * The province is read into AddressProvinceEnum rather than kept as free text.
 */
using Food.Gateway.APIClient.Enums;

namespace Food.Gateway.APIClient.Gateways.Cart.Models
{
    public class AccountAddressApiModel
    {
        public string AddressLine1 { get; set; }

        public string AddressName { get; set; }

        public bool AllowSendingSms { get; set; }

        public string Apartment { get; set; }

        public string City { get; set; }

        public string FirstName { get; set; }

        public long Id { get; set; }

        public string LastName { get; set; }

        public string PhoneExtension { get; set; }

        public string PhoneNumber { get; set; }

        public string PostalCode { get; set; }

        public AddressProvinceEnum Province { get; set; }
    }
}
