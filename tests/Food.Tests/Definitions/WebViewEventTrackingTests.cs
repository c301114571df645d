/*
 * Checks how ecommerce events from web pages become the dictionaries sent to analytics. Purchase
 * items have their stock flag written as "1" or "0" and their price string parsed as a number. The
 * affiliation is lower-cased and cut to at most 100 characters, a null delivery store becomes an
 * empty string, and the coupon key is added only when a coupon is set. A begin-checkout event with
 * no ecommerce data still carries its keys with empty values.
 */
using System.Collections.Generic;
using Food.Definitions.Models.WebViews;
using Xunit;

namespace Food.Tests.Definitions;

/// <summary>
/// Ecommerce events that the web pages send are reshaped before they go to the analytics.
/// </summary>
public class WebViewEventTrackingTests
{
    /// <summary>
    /// The affiliation is 129 characters ("Valrolia " plus 120 X), so the cut to 100 shows. The
    /// first item has a string price and is out of stock; the second has no price.
    /// </summary>
    private static EcommerceEventModel Purchase(string? coupon) => new()
    {
        Transaction_id = "T1",
        Affiliation = "Valrolia " + new string('X', 120),
        Delivery_store = null,
        Coupon = coupon,
        Items = new List<Dictionary<string, object>>
        {
            new() { ["item_id"] = "sku1", ["out_of_stock"] = true, ["price"] = "3.49" },
            new() { ["item_id"] = "sku2", ["out_of_stock"] = false },
        },
    };

    [Fact]
    public void A_purchase_sends_its_items_with_stock_as_one_or_zero_and_price_as_a_number()
    {
        var items = (List<Dictionary<string, object>>)Purchase(null).GetPurchaseInfoForTracking()["items"];

        Assert.Equal("1", items[0]["out_of_stock"]);
        // The string "3.49" comes back as a double, compared to three decimal places.
        Assert.Equal(3.49, (double)items[0]["price"], 3);
        Assert.Equal("sku1", items[0]["item_id"]);
        Assert.Equal("0", items[1]["out_of_stock"]);
    }

    [Fact]
    public void A_purchase_sends_a_short_lower_case_affiliation_and_a_coupon_only_when_there_is_one()
    {
        var without = Purchase(null).GetPurchaseInfoForTracking();
        var with = Purchase("SAVE5").GetPurchaseInfoForTracking();

        var affiliation = (string)without["affiliation"];
        Assert.StartsWith("valrolia x", affiliation);
        Assert.True(affiliation.Length <= 100);
        Assert.Equal(string.Empty, without["delivery_store"]);
        Assert.False(without.ContainsKey("coupon"));
        Assert.Equal("SAVE5", with["coupon"]);
    }

    [Fact]
    public void Beginning_a_checkout_without_ecommerce_data_sends_empty_values()
    {
        var info = new WebViewTrackingEventModel { OsVersion = "14" }.GetBeginCheckoutKPIEventModel();

        Assert.Null(info["transaction_id"]);
        Assert.Equal(string.Empty, info["affiliation"]);
        Assert.Equal("14", info["os_version"]);
    }
}
