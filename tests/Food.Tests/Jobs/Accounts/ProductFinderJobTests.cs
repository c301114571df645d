/*
 * Checks the in-store product finder in two ways: through the app's screens, where tapping the
 * find-aisle button loads the chosen store's product-finder page, and directly on
 * StoreProductFinderViewModel.CheckIsStoreOpen. The direct checks build a store with a hand-made
 * weekly schedule, or none, and query instants converted from the store's local time to UTC.
 */
using Food.Application.ViewModels.Offers.StoreProductFinder;
using Food.Application.ViewModels.Stores;
using Food.Definitions.Enums;
using Food.Definitions.Models.Stores;
using Food.Resources;
using Food.Tests.Jobs.Feed;
using Food.Tests.Start;
using Xunit;

namespace Food.Tests.Jobs.Accounts;

/// <summary>
/// The in-store product finder, on BranoZo started as the README says,
/// the signed-in member going through the screens.
/// </summary>
public class ProductFinderJobTests
{
    [Fact]
    public async Task FindTheAisle_OpensTheStoresProductFinderPage()
    {
        await using var app = await HostSession.StartAsync("BranoZo");
        // Feed.Feed.Fr reads the French text of the button's resource key, the language the app
        // shows.
        var findAisle = Feed.Feed.Fr(OffersTextResource.ResourceManager, "Store_ProductFinder_FindAisleButton");
        await Feed.Feed.OpenAsync(app, carousel: false, shown: findAisle);

        app.Send($"tap {findAisle}");

        // The page must report the product-finder path for Feed.Feed.Store with status 200, along
        // with that store's name.
        await app.WaitForPageAsync("== Food.Pages.MasterPage", $"/product-finder/{Feed.Feed.Store} 200: ", app.Server.Store(Feed.Feed.Store)!.Name);
    }

    [Fact]
    public void AStoreOpenPastMidnight_IsOpenOnlyInTheEarlyHoursItsEveningRunsInto()
    {
        // Weekdays 9:00 to 21:00, Saturday 9:00 to 1:00, closed on Sunday.
        TimeSpan h(int hours) => TimeSpan.FromHours(hours);
        // Seven open and close pairs, Monday to Sunday; Saturday's close of 1 h is earlier than
        // its 9 h open, which makes its hours run past midnight.
        var schedule = new StoreScheduleModel("s", h(9), h(21), h(9), h(21), h(9), h(21), h(9), h(21), h(9), h(21), h(9), h(1), h(0), h(0));
        var finder = new StoreProductFinderViewModel { UserStore = new StoreViewModel(new StoreModel(7202, LoyaltyProgramEnum.None, 1, "Queen",
            "1", "Queen St", "Toronto", ProvinceEnum.Ontario, "M5V1A1", null, null, 0, 0, false, false, true, false, true, schedule, null, 0, new Dictionary<string, StoreServiceModel>())) };
        // Builds half past the given hour, local to the store, on the given day, then converts it
        // to UTC, the form CheckIsStoreOpen is given.
        DateTime at(int day, int hour) => TimeZoneInfo.ConvertTimeToUtc(new DateTime(2026, 12, day, hour, 30, 0), finder.UserStore.Timezone);

        Assert.True(finder.CheckIsStoreOpen(at(20, 0)));  // Sunday 0:30, Saturday's hours still run
        // At 1:30, Saturday's late hours, which end at 1:00, are over.
        Assert.False(finder.CheckIsStoreOpen(at(20, 1)));
        Assert.False(finder.CheckIsStoreOpen(at(19, 0))); // Saturday 0:30, Friday closed at 21:00
    }

    [Fact]
    public void AStoreWithNoHoursGiven_IsClosed()
    {
        var finder = new StoreProductFinderViewModel { UserStore = new StoreViewModel(new StoreModel(7202, LoyaltyProgramEnum.None, 1, "Queen",
            "1", "Queen St", "Toronto", ProvinceEnum.Ontario, "M5V1A1", null, null, 0, 0, false, false, true, false, true, null, null, 0, new Dictionary<string, StoreServiceModel>())) };

        // With no schedule, the store is closed at any instant, here the current one.
        Assert.False(finder.CheckIsStoreOpen(DateTime.UtcNow));
    }
}
