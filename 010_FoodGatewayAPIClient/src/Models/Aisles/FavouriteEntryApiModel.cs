/*
 * A favourite list entry from the API: its entry number, quantity, product and product options.
 */
using Food.Gateway.APIClient.Models.Cart;
using Food.Gateway.APIClient.Models.Products;

namespace Food.Gateway.APIClient.Models.Aisles
{
    public class FavouriteEntryApiModel
    {
        public int EntryNumber { get; set; }
        public int Quantity { get; set; }
        public ProductApiModel Product { get; set; }
        public ProductOptionsApiModel Options { get; set; }
    }
}
