/*
 * Converts a titled line made of formatted text parts, mapping each part to its business form
 * lazily.
 */
using BusinessModels = Food.Definitions.Models.Products.ProductModel.ProductLineModel;

namespace Food.Gateway.APIClient.Gateways.Products.Models;

public class ProductLineApiModel
{
    public string Title { get; set; }
    public ProductLinePartApiModel[] Parts { get; set; }

    public BusinessModels ToBusiness()
    {
        return new BusinessModels(Title, Parts?.Select(x => x.ToBusiness()));
    }
}
