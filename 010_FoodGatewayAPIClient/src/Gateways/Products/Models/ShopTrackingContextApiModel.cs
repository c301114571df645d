/*
 * Holds a tracking token and a web page value from the API.
 */
namespace Food.Gateway.APIClient.Gateways.Products.Models;

public class ShopTrackingContextApiModel
{
    public string Token { get; set; }
    public string WebPage { get; set; }
}
