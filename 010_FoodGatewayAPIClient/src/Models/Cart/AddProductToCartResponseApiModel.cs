/*
 * Plain data holding cart product counts and the cart entries that result from an add.
 */
namespace Food.Gateway.APIClient.Models.Cart;

public class AddProductToCartResponseApiModel
{
    public int TotalProducts { get; set; }
    public int TotalDifferentProducts { get; set; }
    public CartEntryResponseApiModel[] Products { get; set; }
}
