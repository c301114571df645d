using Food.Resources;
using Xunit;

namespace Food.Tests.Start;

/// <summary>
/// Each head starts as the README says (the host example calls the head's MauiProgram, the server stand-in
/// answers) and the screen shows what the server's state asks for.
/// </summary>
public class StartTests
{
    [Theory]
    [InlineData("Valrolia")]
    [InlineData("BranoZo")]
    public async Task TheHeadStartsOnTheGreeting(string head)
    {
        await using var app = await HostSession.StartAsync(head);
        var page = await app.WaitForPageAsync("== Food.Pages.LoadingPage", OffersTextResource.LoadingPage_SignInPage_Skip);

        Assert.Contains($"button: {OffersTextResource.LoadingPage_SignInPage_LogIn}", page);
        Assert.Contains($"button: {OffersTextResource.LoadingPage_SignInPage_SignUp}", page);
        Assert.Contains($"button: {OffersTextResource.LoadingPage_SignInPage_Skip}", page);
    }

    [Fact]
    public async Task ServerMaintenanceOpensTheMaintenancePage_AndItsEndTheNormalStart()
    {
        await using var app = await HostSession.StartAsync("Valrolia", maintenance: true);
        var page = await app.WaitForPageAsync("== Food.Pages.MaintenancePage", GenericTextResource.MaintenancePage_Subtitle);

        Assert.Contains(GenericTextResource.MaintenancePage_Title, page);

        // Maintenance ends; the page checks again as it appears (back from the debug menu).
        app.Server.Maintenance = false;
        app.Send("tap <IconSettings>");
        await app.WaitForPageAsync("== Food.Pages.DebugPages.DebugPage", "button: Features");
        app.Send("tap 1");
        await app.WaitForPageAsync("== Food.Pages.LoadingPage", $"button: {OffersTextResource.LoadingPage_SignInPage_Skip}");
        Assert.DoesNotContain(app.Reported, x => x.StartsWith("-- alert") || x.StartsWith("-- crash report"));
    }
}
