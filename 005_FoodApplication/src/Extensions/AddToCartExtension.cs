/*
 * Picks how a quantity value is rendered for an incremental input, based on the add-to-cart
 * model's increment unit.
 */
using Food.Application.ViewModels.Input;
using static Food.Definitions.Models.Products.ProductModel;

namespace Food.Application.Extensions;

public static class AddToCartExtension
{
    public static OffersViewBoundIncrementalInputViewModel.Formatter GetFormatter(this AddToCartModel addToCart)
    {
        // A null model, a null unit or "EA" gives the bare number; any other unit is appended
        // lower-cased, so unit "KG" with value 2 gives "2 kg".
        return addToCart?.IncrementUnit is null or "EA"
            ? FormatQuantityUnitless
            : FormatQuantityWithUnit(addToCart.IncrementUnit);
    }

    private static OffersViewBoundIncrementalInputViewModel.Formatter FormatQuantityUnitless => value => $"{value}";
    private static OffersViewBoundIncrementalInputViewModel.Formatter FormatQuantityWithUnit(string unit)
    {
        var lowerUnit = unit.ToLowerInvariant();
        return value => $"{value} {lowerUnit}";
    }
}
