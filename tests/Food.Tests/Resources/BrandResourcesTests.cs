/*
 * Checks that each brand's resource injection decides what the shared aisle lookup returns. Aisle
 * "000010" gets a different pantry icon per brand: a glyph, a named icon or an image file. An
 * aisle the lookup does not know falls back to the pantry glyph and orange in every brand. Each
 * row injects its brand before it looks anything up.
 */
using Food.Resources;
using Xunit;

namespace Food.Tests.Resources;

/// <summary>
/// Each brand's resource DependencyInjection hands the shared lookups its own services (the
/// aisles' icons).
/// </summary>
[Collection(DependencyServiceCollection.Name)]
public class BrandResourcesTests
{
    [Theory]
    [InlineData("Valrolia", "\uE944")]
    [InlineData("BranoZo", "icon_pantry")]
    [InlineData("SyveLin", "pantry.jpg")]
    public void AnAislesIcon_ComesFromTheBrand_AndAnUnknownAisleGetsThePantryGlyph(string brand, string pantryIcon)
    {
        switch (brand)
        {
            case "Valrolia": Food.Resources.Valrolia.DependencyInjection.Inject(); break;
            case "BranoZo": Food.Resources.BranoZo.DependencyInjection.Inject(); break;
            case "SyveLin": Food.Resources.SyveLin.DependencyInjection.Inject(); break;
        }

        Assert.Equal(pantryIcon, StaticResource.GetAisleGlyph("000010").Item1);
        Assert.Equal((StaticResource.Glyph_IconPantry, StaticResource.Aisle_OrangeColor), StaticResource.GetAisleGlyph("no-such-aisle"));
    }
}
