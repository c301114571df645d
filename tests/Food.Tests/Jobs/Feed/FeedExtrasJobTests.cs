/*
 * End-to-end tests of three feed features other than the cart, each run in its own HostSession.
 * The favourite heart is checked against the account's favourites at the server. The delivery
 * notification's time frame must match the slot booked on the time-slots web page once the app
 * restarts, and the tutorial must not return after a restart.
 */
using System.Globalization;
using Food.Resources;
using Food.Tests.Start;
using Xunit;

namespace Food.Tests.Jobs.Feed;

/// <summary>
/// The favourite heart, the delivery notification and the offers tutorial, from the feed.
/// </summary>
public class FeedExtrasJobTests
{
    [Fact]
    public async Task TheHeart_AddsTheProductToTheServersFavouritesAndTakesItOut_TheTileShowingWhichItIs()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        var cheddar = app.Name("20000008");
        // Before any tap, Cheddar's tile shows the plain heart directly above its name.
        var feed = await Feed.OpenAsync(app, shown: $"<IconFavorite>\n   {cheddar}\n");

        // ActionBefore takes the last numbered action above the name, which is the tile's heart.
        app.Send($"tap {Feed.ActionBefore(feed, cheddar)}");
        feed = await app.WaitForPageAsync("== Food.Pages.MasterPage", $"<IconFavoriteRed>\n   {cheddar}\n");
        Assert.Contains(app.Account().Favourites.Entries, x => x.Sku == "20000008");

        app.Send($"tap {Feed.ActionBefore(feed, cheddar)}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", $"<IconFavorite>\n   {cheddar}\n");
        Assert.DoesNotContain(app.Account().Favourites.Entries, x => x.Sku == "20000008");
    }

    [Fact]
    public async Task TheDeliveryNotification_OpensTheTimeSlots_AndShowsTheSlotBookedThere()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        var modify = Feed.Fr(OffersTextResource.ResourceManager, "DeliveryServiceNotification_ModifyMyService");
        var feed = await Feed.OpenAsync(app, shown: modify);

        app.Send($"tap {Feed.Action(feed, "button: ", after: modify)}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", "/timeslots 200: ");
        app.Send("tap Book");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", "Booked");
        // After the restart the feed has to show the slot that the server now holds.
        app.Restart();

        var slot = app.Account().Cart.Slot!.Value;
        var french = new CultureInfo("fr-CA");
        // Builds the expected text from the French resource: the slot's date as d/M/yyyy and its
        // hours in a form such as 9h, with the end one hour after the start.
        var timeFrame = Feed.Fr(OffersTextResource.ResourceManager, "DeliveryServiceNotification_TimeFrame")
            .Replace("{StartDate}", slot.ToString("d/M/yyyy", french))
            .Replace("{StartTime}", slot.ToString("H'h'", french))
            .Replace("{EndTime}", slot.AddHours(1).ToString("H'h'", french));
        var booked = await app.WaitForPageAsync("== Food.Pages.MasterPage", timeFrame);
        // No close icon shows in the three lines after the time frame.
        Assert.DoesNotContain("<IconClose>", Feed.Around(booked, timeFrame, 3));
    }

    [Fact]
    public async Task TheTutorial_WalksItsStepsOnTheFirstVisitOnly()
    {
        await using var app = await HostSession.StartAsync("Valrolia");
        var gotIt = Feed.Fr(OffersTextResource.ResourceManager, "TutorialBubble_GotItButton");
        await Feed.OpenAsync(app, shown: Feed.Fr(OffersTextResource.ResourceManager, "TutorialBubble_First_Title"));

        app.Send($"tap {gotIt}");
        // A single tap on Got it goes straight from the first title to the third.
        await app.WaitForPageAsync("== Food.Pages.MasterPage", Feed.Fr(OffersTextResource.ResourceManager, "TutorialBubble_Third_Title"));
        app.Send($"tap {gotIt}");
        await app.WaitForPageAsync("== Food.Pages.MasterPage", app.Name("20000001"));

        app.Restart();
        await app.WaitForPageAsync("== Food.Pages.MasterPage", app.Name("20000001"), "<IconCart>");
        // Waits five seconds so a tutorial would have time to appear, then asks for a fresh page
        // text.
        await Task.Delay(TimeSpan.FromSeconds(5));
        app.Send("page");
        Assert.DoesNotContain(gotIt, await app.WaitForPageAsync("== Food.Pages.MasterPage", app.Name("20000001")));
    }
}
