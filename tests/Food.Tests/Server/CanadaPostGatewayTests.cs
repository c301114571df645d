/*
 * Runs the Canada Post gateway through search, refinement and address retrieval against the
 * in-process server the base class starts for each test.
 */
using Food.CanadaPost.Gateways;
using Food.Definitions.Enums;
using Food.Definitions.Models.CanadaPost;
using Xunit;

namespace Food.Tests.Server;

/// <summary>
/// 006's CanadaPostGateway against the AddressComplete stand-in (FOOD_SERVER_URL set): a search, its refinement and
/// the completed address.
/// </summary>
public class CanadaPostGatewayTests : ApiServerTestBase
{
    [Fact]
    public async Task ASearch_RefinesToAStreetsAddresses_AndRetrievesOne()
    {
        var gateway = new CanadaPostGateway();

        // Assert.Single fails unless the search yields exactly one suggestion, and IsType requires
        // it to be the refinable kind whose ApiId feeds the refinement call.
        var street = Assert.IsType<CanadaPostRefinedSearchSuggestion>(Assert.Single(await gateway.GetSuggestionsAsync("principale montreal")));
        var addresses = await gateway.GetRefinedSuggestionsAsync(street.ApiId, 0);
        var address = await gateway.GetAddressAsync(addresses.OfType<CanadaPostResultSuggestion>().First().ApiId);

        Assert.Equal(3, addresses.Count);
        Assert.Equal(("100 rue Principale", "Montréal", ProvinceEnum.Quebec, "H2X 1A1"), (address.Line1, address.City, address.Province, address.PostalCode));
        // The test expects null, not an exception, for an id the server does not know.
        Assert.Null(await gateway.GetAddressAsync("unknown"));
    }
}
