/*
 * Mutable store search criteria: province, city and postal code, all as strings.
 */
namespace Food.Definitions.Models.Stores
{
	public class StoreSearchInputModel
	{
		public string Province { get; set; }
		public string City { get; set; }
		public string PostalCode { get; set; }
	}
}
