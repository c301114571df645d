using Food.Resources;
using Food.Tests.Jobs.Feed;
using Food.Tests.Start;
using Xunit;

namespace Food.Tests.Jobs.Accounts;

/// <summary>
/// Job M39 (the in-store product finder), on BranoZo started as the README says,
/// the signed-in member going through the screens.
/// </summary>
public class ProductFinderJobTests
{
    [Fact]
    public async Task M39_FindTheAisle_OpensTheStoresProductFinderPage()
    {
        await using var app = await HostSession.StartAsync("BranoZo");
        var findAisle = Feed.Feed.Fr(OffersTextResource.ResourceManager, "Store_ProductFinder_FindAisleButton");
        await Feed.Feed.OpenAsync(app, carousel: false, shown: findAisle);

        app.Send($"tap {findAisle}");

        await app.WaitForPageAsync("== Food.Pages.MasterPage", $"/product-finder/{Feed.Feed.Store} 200: ", app.Server.Store(Feed.Feed.Store)!.Name);
    }
}
