/*
 * Store record from the API: id, name, address parts, a two-letter province and an operational
 * store id; UserDetailsApiModel passes on only Id.
 */
using Food.Gateway.APIClient.Enums;

namespace Food.Gateway.APIClient.Models.Account
{
    public class UserStoreApiModel
    {
        public long Id { get; set; }
        public string Name { get; set; }
        public string CivicAddress { get; set; }
        public string Street { get; set; }
        public string City { get; set; }
        public AddressProvinceEnum Province { get; set; }
        public string PostalCode { get; set; }
        public string OperationalStoreId { get; set; }
    }
}
