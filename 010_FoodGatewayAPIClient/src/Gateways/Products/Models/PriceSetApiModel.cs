/*
 * Turns a price set into the business model by picking price lines out of Prices according to
 * their Title.
 */
using BusinessModels = Food.Definitions.Models.Products.ProductModel.PriceSetModel;

namespace Food.Gateway.APIClient.Gateways.Products.Models;

public class PriceSetApiModel
{
    public int Id { get; set; }
    public ProductLineApiModel[] Prices { get; set; }

    public BusinessModels ToBusiness()
    {
        const string costPriceTitle = "effectivePrice";
        const string secondaryPriceTitle = "secondaryPrice";
        const string membershipPriceTitle = "memberPrice";
        const string membershipComparisonPriceTitle = "memberComparisonPrice";
        const string regularPriceTitle = "regularPrice";
        const string potentialPriceTitle = "potentialPromo";

        // Each slot takes the first line whose Title matches exactly, with case counted. A missing
        // title, or a null Prices, leaves that slot null. Lines with any other title are dropped.
        // The argument order follows the constants above.
        return new BusinessModels(
            Id,
            Prices?.FirstOrDefault(x => x.Title == costPriceTitle)?.ToBusiness(),
            Prices?.FirstOrDefault(x => x.Title == secondaryPriceTitle)?.ToBusiness(),
            Prices?.FirstOrDefault(x => x.Title == membershipPriceTitle)?.ToBusiness(),
            Prices?.FirstOrDefault(x => x.Title == membershipComparisonPriceTitle)?.ToBusiness(),
            Prices?.FirstOrDefault(x => x.Title == regularPriceTitle)?.ToBusiness(),
            Prices?.FirstOrDefault(x => x.Title == potentialPriceTitle)?.ToBusiness());
    }
}
