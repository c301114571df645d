/*
 * Converts add-to-cart settings into the business model, passing flags and quantity limits through
 * unchanged.
 */
using BusinessModels = Food.Definitions.Models.Products.ProductModel.AddToCartModel;

namespace Food.Gateway.APIClient.Gateways.Products.Models;

public class AddToCartApiModel
{
    public bool Disabled { get; set; }
    public bool InCart { get; set; }
    public int IncrementQuantity { get; set; }
    public string IncrementUnit { get; set; }
    public int MinQuantity { get; set; }
    public int MaxQuantity { get; set; }
    public ProductLineApiModel[] Messages { get; set; }

    /// <summary>
    /// A null Messages stays null. Select is lazy, so each message line converts through
    /// ProductLineApiModel.ToBusiness only when enumerated.
    /// </summary>
    public BusinessModels ToBusiness() =>
        new BusinessModels(
            Disabled,
            InCart,
            IncrementQuantity,
            IncrementUnit,
            MinQuantity,
            MaxQuantity,
            Messages?.Select(x => x.ToBusiness()));
}
