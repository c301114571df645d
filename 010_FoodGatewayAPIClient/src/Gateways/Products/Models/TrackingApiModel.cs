/*
 * Wraps the API tracking token, unchanged, into the business tracking model.
 */
using BusinessModels = Food.Definitions.Models.Products.ProductModel.TrackingModel;

namespace Food.Gateway.APIClient.Gateways.Products.Models;

public class TrackingApiModel
{
    public string Token { get; set; }

    public BusinessModels ToBusiness() => new BusinessModels(Token);
}
