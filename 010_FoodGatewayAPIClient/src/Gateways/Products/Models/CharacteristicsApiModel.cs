/*
 * Copies the alcohol and age-restriction flags from the API payload into the business
 * characteristics model.
 */
using BusinessModels = Food.Definitions.Models.Products.ProductModel.CharacteristicsModel;

namespace Food.Gateway.APIClient.Gateways.Products.Models;

public class CharacteristicsApiModel
{
    public bool Alcohol { get; set; }
    public bool AgeRestriction { get; set; }

    public BusinessModels ToBusiness() => new BusinessModels(Alcohol, AgeRestriction);
}
