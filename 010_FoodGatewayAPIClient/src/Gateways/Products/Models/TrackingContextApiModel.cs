/*
 * Holds the web page value of a tracking context.
 */
namespace Food.Gateway.APIClient.Gateways.Products.Models;

public class TrackingContextApiModel
{
    public string WebPage { get; set; }

}
