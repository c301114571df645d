using System.Diagnostics;
using System.Net;
using System.Net.Sockets;
using FoodApiServer;
using Microsoft.AspNetCore.Builder;
using Microsoft.Extensions.DependencyInjection;

namespace Food.Tests.Start;

/// <summary>
/// A head started as the README says: the API stand-in (in-process, on a free port, its state at hand in
/// <see cref="Server"/>), then the host example with FOOD_SERVER_URL pointing at it and its own data folder. The
/// test reads the screen the host prints and types the user's commands.
/// </summary>
public sealed class HostSession : IAsyncDisposable
{
    static readonly TimeSpan Timeout = TimeSpan.FromSeconds(90);

    readonly WebApplication _app;
    readonly DirectoryInfo _data;
    readonly string _url;
    Process _host;
    StreamReader _output;
    Task<string?>? _reading;
    string _shown = "";

    HostSession(WebApplication app, string url, DirectoryInfo data) => (_app, _url, _data) = (app, url, data);

    public string Head { get; private set; } = "";

    /// <summary>The stand-in's state (accounts, sessions, devices, ...).</summary>
    public ServerState Server => _app.Services.GetRequiredService<ServerState>();

    /// <summary>The lines the host printed for device requests and alerts ("-- ..."), oldest first.</summary>
    public List<string> Reported { get; } = [];

    public static async Task<HostSession> StartAsync(string head, bool maintenance = false)
    {
        var listener = new TcpListener(IPAddress.Loopback, 0);
        listener.Start();
        var url = $"http://127.0.0.1:{((IPEndPoint)listener.LocalEndpoint).Port}/";
        listener.Stop();
        var app = FoodApiServer.Server.Create(["--urls", url, "--maintenance", maintenance.ToString()]);
        await app.StartAsync();
        var session = new HostSession(app, url, Directory.CreateTempSubdirectory("foodhost"));
        session.StartHost(head);
        return session;
    }

    /// <summary>Stops the app and starts it again on the same data folder (the phone's next start).</summary>
    public void Restart()
    {
        StopHost();
        StartHost(Head);
    }

    void StartHost(string head)
    {
        Head = head;
        var start = new ProcessStartInfo("dotnet", [HostPath(), head])
        {
            RedirectStandardInput = true,
            RedirectStandardOutput = true,
            Environment = { ["FOOD_SERVER_URL"] = _url, ["FOOD_HOST_DATA"] = _data.FullName },
        };
        _host = Process.Start(start)!;
        _output = _host.StandardOutput;
        _reading = null;
        _shown = "";
    }

    /// <summary>One of the host's commands (tap, type, send, ok, cancel, finger, page, ...).</summary>
    public void Send(string command)
    {
        _host.StandardInput.WriteLine(command);
        _host.StandardInput.Flush();
    }

    /// <summary>Waits for the first page printed from now on that starts with <paramref name="pageLine"/> and holds
    /// every one of <paramref name="texts"/>, and returns it whole.</summary>
    public Task<string> WaitForPageAsync(string pageLine, params string[] texts) =>
        WaitAsync(line => _shown.StartsWith(pageLine) && texts.All(_shown.Contains), $"{pageLine} with {string.Join(", ", texts)}");

    /// <summary>Waits for the first device request or alert line, or page starting with <paramref name="pageLine"/>,
    /// printed from now on that <paramref name="match"/> accepts, and returns it (a page whole).</summary>
    public Task<string> WaitForEitherAsync(string pageLine, Func<string, bool> match) =>
        WaitAsync(line => line.StartsWith("-- ") ? match(line) : _shown.StartsWith(pageLine) && match(_shown), $"{pageLine} or a report as asked");

    /// <summary>Waits for a device request or alert printed from now on that holds <paramref name="text"/>.</summary>
    public Task<string> WaitForReportAsync(string text) =>
        WaitAsync(line => line.StartsWith("-- ") && line.Contains(text), text);

    async Task<string> WaitAsync(Func<string, bool> match, string what)
    {
        var timeout = Task.Delay(Timeout);
        for (string? line; (line = await await Task.WhenAny(NextLine(), timeout.ContinueWith(_ => (string?)null))) != null;)
        {
            _reading = null;
            if (line.StartsWith("-- "))
                Reported.Add(line);
            else
                _shown = line.StartsWith("== ") ? line + "\n" : _shown + line + "\n";
            if (match(line) && line.StartsWith("-- "))
                return line;
            if (match(line))
            {
                // The rest of the page, printed with it at once (the next page's first line waits for the next call).
                while (await Task.WhenAny(NextLine(), Task.Delay(300)) == _reading && _reading.Result is { } more && !more.StartsWith("== "))
                {
                    _reading = null;
                    if (more.StartsWith("-- "))
                        Reported.Add(more);
                    else
                        _shown += more + "\n";
                }
                return _shown;
            }
        }
        throw new TimeoutException($"{Head} did not show {what}; last shown:\n{_shown}\nreported:\n{string.Join("\n", Reported)}");
    }

    Task<string?> NextLine() => _reading ??= _output.ReadLineAsync();

    void StopHost()
    {
        if (!_host.HasExited)
            _host.Kill(true);
        _host.WaitForExit();
        _host.Dispose();
    }

    public async ValueTask DisposeAsync()
    {
        StopHost();
        await _app.DisposeAsync();
        _data.Delete(true);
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
}
