/*
 * Cart product counts only, with no entry details.
 */
namespace Food.Gateway.APIClient.Models.Cart;

public class RemoveCartEntryResponseApiModel
{
    public int TotalProducts { get; set; }
    public int TotalDifferentProducts { get; set; }
}
