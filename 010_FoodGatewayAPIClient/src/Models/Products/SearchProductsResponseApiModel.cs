/*
 * Search result: the products found plus the shop tracking context.
 */
using Food.Gateway.APIClient.Gateways.Products.Models;

namespace Food.Gateway.APIClient.Models.Products;

public class SearchProductsResponseApiModel
{
    public TrackingContextApiModel ShopTrackingContext { get; set; }
    public ProductApiModel[] Products { get; set; }
}
