/*
 * A single cart entry result together with the updated cart product counts.
 */
namespace Food.Gateway.APIClient.Models.Cart;

public class UpdateCartEntryResponseApiModel
{
    public CartEntryResponseApiModel CartEntryResult { get; set; }
    public int TotalProducts { get; set; }
    public int TotalDifferentProducts { get; set; }
}
