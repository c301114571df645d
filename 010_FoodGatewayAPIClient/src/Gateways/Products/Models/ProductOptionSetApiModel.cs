/*
 * Converts one selectable choice within a product option into the business options model.
 */
using BusinessModels = Food.Definitions.Models.Products.ProductModel.ProductOptionsModel;

namespace Food.Gateway.APIClient.Gateways.Products.Models;

public class ProductOptionSetApiModel
{
    public bool DefaultOption { get; set; }
    public string Description { get; set; }
    public bool Disabled { get; set; }
    public string Id { get; set; }
    public int? PriceSetId { get; set; }
    public string Text { get; set; }

    /// <summary>
    /// Disabled is read from the API but not passed on. A null PriceSetId stays null.
    /// </summary>
    public BusinessModels ToBusiness() =>
        new BusinessModels(
            DefaultOption,
            Description,
            Id,
            PriceSetId,
            Text);
}
