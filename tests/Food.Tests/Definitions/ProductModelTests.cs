using Food.Definitions.Models.Products;
using System;
using Xunit;
using static Food.Definitions.Models.Products.ProductModel;

namespace Food.Tests.Definitions;

public class ProductModelTests
{
    [Fact]
    public void A_product_without_lists_gets_empty_ones()
    {
        var product = new ProductModel(null, null, null, null, null, null, false, null, null, null, null, null,
            null, null, null, null, "sku", null, null, null, false, null, null);

        Assert.Empty(product.Icons);
        Assert.Empty(product.MainImages);
        Assert.Empty(product.Options);
        Assert.Empty(product.Points);
        Assert.Empty(product.PotentialPromotions);
        Assert.Empty(product.PriceSets);
    }

    [Theory]
    [InlineData("EA", true)]
    [InlineData("KG", false)]
    [InlineData("ea", false)]
    public void Only_the_each_unit_counts_as_unitless(string unit, bool unitless)
    {
        Assert.Equal(unitless, new AddToCartModel(false, false, 1, unit, 1, 10, null).IsUnitless);
    }

    [Fact]
    public void A_search_suggestion_must_open_an_absolute_address()
    {
        Assert.Throws<ArgumentException>(() => new SearchSuggestionModel("milk", new Uri("search/milk", UriKind.Relative)));
        Assert.Equal("milk", new SearchSuggestionModel("milk", new Uri("https://shop.test/search/milk")).DisplayText);
    }
}
