/*
 * Shapes a paginated product listing response: paging data, the products and a shop tracking
 * context, each of which may be null.
 */
using Food.Gateway.APIClient.Gateways.Products.Models;

namespace Food.Gateway.APIClient.Models.Products;

public class PaginatedProductsResponseApiModel
{
    public PaginationApiModel? Pagination { get; set; }
    public ProductApiModel[]? Products { get; set; }
    public ShopTrackingContextApiModel? ShopTrackingContext { get; set; }
}
