/*
 * Points the address search gateway at the local server through an environment variable, then
 * checks the two steps of an address search. A find request returns suggestions, and a retrieve
 * request for the chosen suggestion's ApiId returns the address. The variable is set before
 * Food.CanadaPost.DependencyInjection.Inject runs. Dispose sets it back to null so later tests run
 * without it.
 */
using Food.Definitions.Enums;
using Food.Definitions.Gateways.CanadaPost;
using Food.Definitions.Models.CanadaPost;
using Food.Services.EnvironmentConfigs;
using Food.Tests.Resources;
using Microsoft.Maui.Controls;
using Xunit;

namespace Food.Tests.Data;

/// <summary>
/// The address search of the card forms (006) on the address service this machine's setting
/// points at.
/// </summary>
[Collection(DependencyServiceCollection.Name)]
public class CanadaPostGatewayTests : IDisposable
{
    private readonly LocalApi _server = new();

    public CanadaPostGatewayTests()
    {
        DataTestServices.Register(_server.Url);
        Environment.SetEnvironmentVariable(LocalServerEnvironmentConfigs.SettingName, _server.Url.AbsoluteUri);
        Food.CanadaPost.DependencyInjection.Inject();
    }

    public void Dispose()
    {
        Environment.SetEnvironmentVariable(LocalServerEnvironmentConfigs.SettingName, null);
        _server.Dispose();
    }

    [Fact]
    public async Task Suggestions_LeadToTheAddressInTheAppsLanguage()
    {
        // Paths with /find/ get three suggestions: one to refine ("Next":"Find"), one result
        // ("Retrieve") and one of another kind. Every other path gets the address in French and in
        // English. The test expects the English one.
        _server.Answer = (_, path) => path.Contains("/find/")
            ? (200, """[{"Id":"S1","Text":"rue Principale","Description":"Montréal - 2 Addresses","Next":"Find"},{"Id":"A1","Text":"100 rue Principale","Description":"Montréal, QC","Next":"Retrieve"},{"Id":"X","Next":"Other"}]""")
            : (200, """[{"Language":"FRE","Line1":"100, rue Principale","City":"Montréal","ProvinceCode":"QC","PostalCode":"H2X 1A1"},{"Language":"ENG","Line1":"100 Principale St","City":"Montreal","ProvinceCode":"QC","PostalCode":"H2X 1A1"}]""");
        var gateway = DependencyService.Get<ICanadaPostGateway>();

        var suggestions = await gateway.GetSuggestionsAsync("100 rue");
        // Single requires that exactly one of the three suggestions becomes a
        // CanadaPostResultSuggestion.
        var address = await gateway.GetAddressAsync(suggestions.OfType<CanadaPostResultSuggestion>().Single().ApiId);

        // The first suggestion's description "Montréal - 2 Addresses" gives a count of 2.
        Assert.Equal(2, Assert.IsType<CanadaPostRefinedSearchSuggestion>(suggestions[0]).GetAddressCount());
        Assert.Equal(("100 Principale St", ProvinceEnum.Quebec), (address.Line1, address.Province));
        // Requests[1] is the retrieve request, sent after the find request at index 0.
        Assert.StartsWith("/addresscomplete/interactive/retrieve/v2.11/json.ws?key=", _server.Requests[1].Path);
    }
}
