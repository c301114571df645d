using System.Diagnostics;
using System.Net;
using System.Net.Sockets;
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
        var page = await StartAsync(head, maintenance: false, "== Food.Pages.LoadingPage", OffersTextResource.LoadingPage_SignInPage_Skip);

        Assert.Contains($"button: {OffersTextResource.LoadingPage_SignInPage_LogIn}", page);
        Assert.Contains($"button: {OffersTextResource.LoadingPage_SignInPage_SignUp}", page);
        Assert.Contains($"button: {OffersTextResource.LoadingPage_SignInPage_Skip}", page);
    }

    [Fact]
    public async Task ServerMaintenanceOpensTheMaintenancePage()
    {
        var page = await StartAsync("Valrolia", maintenance: true, "== Food.Pages.MaintenancePage", GenericTextResource.MaintenancePage_Subtitle);

        Assert.Contains(GenericTextResource.MaintenancePage_Title, page);
    }

    /// <summary>The host example's own build, beside this one (bin/&lt;configuration&gt;/net10.0).</summary>
    static string HostPath()
    {
        var output = new DirectoryInfo(AppContext.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar));
        var root = output;
        while (!File.Exists(Path.Combine(root.FullName, "Food.sln")))
            root = root.Parent!;
        return Path.Combine(root.FullName, "host", "FoodHost", "bin", output.Parent!.Name, output.Name, "FoodHost.dll");
    }

    /// <summary>Starts the server stand-in and the head, and returns the first printed page that starts with
    /// <paramref name="pageLine"/> and holds <paramref name="text"/>.</summary>
    static async Task<string> StartAsync(string head, bool maintenance, string pageLine, string text)
    {
        var listener = new TcpListener(IPAddress.Loopback, 0);
        listener.Start();
        var url = $"http://127.0.0.1:{((IPEndPoint)listener.LocalEndpoint).Port}/";
        listener.Stop();
        await using var server = FoodApiServer.Server.Create(["--urls", url, "--maintenance", maintenance.ToString()]);
        await server.StartAsync();

        var data = Directory.CreateTempSubdirectory("foodhost");
        var start = new ProcessStartInfo("dotnet", [HostPath(), head])
        {
            RedirectStandardInput = true,
            RedirectStandardOutput = true,
            Environment = { ["FOOD_SERVER_URL"] = url, ["FOOD_HOST_DATA"] = data.FullName },
        };
        using var host = Process.Start(start)!;
        try
        {
            var timeout = Task.Delay(TimeSpan.FromSeconds(90));
            var shown = "";
            for (string? line; (line = await await Task.WhenAny(host.StandardOutput.ReadLineAsync(), timeout.ContinueWith(_ => (string?)null))) != null;)
            {
                shown = line.StartsWith("== ") ? line + "\n" : shown + line + "\n";
                if (shown.StartsWith(pageLine) && shown.Contains(text))
                    return shown;
            }
            throw new TimeoutException($"{head} did not show {pageLine}; last shown:\n{shown}");
        }
        finally
        {
            host.Kill(true);
            data.Delete(true);
        }
    }
}
