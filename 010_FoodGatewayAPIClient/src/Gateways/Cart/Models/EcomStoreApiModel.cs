/*
 * Describes an online store: its id and name, street address, decimal coordinates, phone number,
 * corporate name and address, and two express-service item counts.
 */
namespace Food.Gateway.APIClient.Gateways.Cart.Models
{
    public class EcomStoreApiModel
    {
        public string City { get; set; }

        public string CivicAddress { get; set; }

        public AddressApiModel CorporateAddress { get; set; }

        public string CorporateName { get; set; }

        public int ExpressServiceMaxItemNumber { get; set; }

        public int ExpressServiceWarningItemNumber { get; set; }

        public decimal Latitude { get; set; }

        public decimal Longitude { get; set; }

        public string Name { get; set; }

        public string PhoneNumber { get; set; }

        public string PostalCode { get; set; }

        public string ProvinceCode { get; set; }

        public long StoreId { get; set; }

        public string Street { get; set; }
    }
}
