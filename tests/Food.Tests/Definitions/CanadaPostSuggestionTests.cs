/*
 * Checks that GetAddressCount reads the number written before " Addresses" in a refined search's
 * description. A description without such a count gives 0, and so does a number too large for an
 * int, such as 99999999999.
 */
using Food.Definitions.Models.CanadaPost;
using Xunit;

namespace Food.Tests.Definitions;

public class CanadaPostSuggestionTests
{
    [Theory]
    [InlineData("Montréal, QC - 12 Addresses", 12)]
    [InlineData("Laval - 1 Addresses", 1)]
    [InlineData("Laval, QC", 0)]
    [InlineData("- 99999999999 Addresses", 0)]
    public void A_refined_search_counts_the_addresses_its_description_names(string description, int count)
    {
        var suggestion = new CanadaPostRefinedSearchSuggestion("id", "text", description, 3);

        Assert.Equal(count, suggestion.GetAddressCount());
    }
}
