using Food.Resources;
using Xunit;

namespace Food.Tests.Start;

/// <summary>
/// Job M1: each head starts as the README says (the host example calls the head's MauiProgram, the server stand-in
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
    public async Task ServerMaintenanceOpensTheMaintenancePage()
    {
        await using var app = await HostSession.StartAsync("Valrolia", maintenance: true);
        var page = await app.WaitForPageAsync("== Food.Pages.MaintenancePage", GenericTextResource.MaintenancePage_Subtitle);

        Assert.Contains(GenericTextResource.MaintenancePage_Title, page);
    }
}
