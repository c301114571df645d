using System.Reflection;
using FoodHost;
using Food.Services.EnvironmentConfigs;
using JalbeRa.Services;
using Microsoft.AspNetCore.Builder;
using Microsoft.Extensions.DependencyInjection;
using Microsoft.Maui;
using Microsoft.Maui.Animations;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Internals;
using Microsoft.Maui.Dispatching;

namespace Food.Tests.Screens;

/// <summary>
/// A head of the grocery app started in this process as its host starts it (host/FoodHost): the head's own
/// MauiProgram and registrations, the host's main thread, page handlers and device stand-ins, the API stand-in
/// (stubs/FoodApiServer) on a free port of 127.0.0.1 that FOOD_SERVER_URL points at. What the app reports as an
/// error and the alerts it raises are recorded.
/// </summary>
public sealed class HeadlessApp : IAsyncDisposable
{
    private static readonly HostDispatcher MainThread = StartMainThread();

    private readonly WebApplication _server;
    private readonly DirectoryInfo _data;
    private IMauiContext _context = null!;

    private HeadlessApp(WebApplication server, DirectoryInfo data)
    {
        _server = server;
        _data = data;
    }

    public Window Window { get; private set; } = null!;

    public Devices Devices { get; private set; } = null!;

    /// <summary>What the app reported through its error reporting (IReportingErrorService).</summary>
    public List<Exception> Errors { get; } = new();

    /// <summary>The alerts the app raised (title | message); each is answered with its cancel button.</summary>
    public List<string> Alerts { get; } = new();

    /// <summary>Exceptions that escaped to the main thread's loop (an async void handler that threw).</summary>
    public static List<Exception> Unhandled { get; } = new();

    private static HostDispatcher StartMainThread()
    {
        var main = new HostDispatcher();
        new Thread(() => main.Run(e => { lock (Unhandled) Unhandled.Add(e); })) { IsBackground = true, Name = "main" }.Start();
        DispatcherProvider.SetCurrent(main);
        return main;
    }

    public static async Task<HeadlessApp> StartAsync(string head = "BranoZo")
    {
        var server = FoodApiServer.Server.Create(["--urls", "http://127.0.0.1:0", "--Logging:LogLevel:Default", "Warning"]);
        await server.StartAsync();
        Environment.SetEnvironmentVariable(LocalServerEnvironmentConfigs.SettingName, server.Urls.First() + "/");
        var data = Directory.CreateTempSubdirectory("foodscreens");
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", data.FullName);

        var app = new HeadlessApp(server, data);
        await app.OnMainAsync(() =>
        {
            app.Start(head);
            return Task.CompletedTask;
        });
        return app;
    }

    private void Start(string head)
    {
        Devices = new Devices(head, Assembly.Load("Food." + head).GetName().Version!.ToString(3), _data.FullName, _ => { });
        Func<Action<MauiAppBuilder>, MauiApp> createMauiApp = head == "Valrolia"
            ? Food.Valrolia.MauiProgram.CreateMauiApp
            : Food.BranoZo.MauiProgram.CreateMauiApp;
        var mauiApp = createMauiApp(builder =>
        {
            Devices.Register(builder.Services);
            // Animations run on the main thread's frames, as the platform's ticker runs them.
            builder.Services.AddSingleton<IAnimationManager>(_ => new AnimationManager(new MainThreadTicker(MainThread)));
            builder.Services.AddKeyedSingleton<Func<Page, AlertArguments, Task<bool>>>(
                "Microsoft.Maui.Controls.DisplayAlert", (_, _) => (_, alert) =>
                {
                    Alerts.Add($"{alert.Title} | {alert.Message}");
                    return Task.FromResult(false);
                });
        });
        Devices.RegisterJalbeRa();
        DependencyService.RegisterSingleton<IReportingErrorService>(new RecordedErrors(Errors));

        _context = new MauiContext(mauiApp.Services.CreateScope().ServiceProvider);
        var application = mauiApp.Services.GetRequiredService<IApplication>();
        // The application has its handler as on a phone, so what is on screen finds the app's context (animations).
        var applicationHandler = new ApplicationHandler();
        applicationHandler.SetMauiContext(_context);
        ((Microsoft.Maui.Controls.Application)application).Handler = applicationHandler;
        Window = (Window)application.CreateWindow(new ActivationState(_context));
        HostPageHandler.Attach(Window, _context);
        HostScrollViews.Attach(Window);
        AttachPages();
    }

    /// <summary>Gives the pages on screen their handlers, as the platform does when it shows them.</summary>
    public void AttachPages()
    {
        var root = Window.Page;
        if (root is null)
            return;
        foreach (var page in new[] { root }.Concat(root.Navigation.NavigationStack).Concat(root.Navigation.ModalStack))
            HostPageHandler.Attach(page, _context);
    }

    /// <summary>Runs the work on the app's main thread and waits for it.</summary>
    public Task OnMainAsync(Func<Task> work) => OnMainAsync(async () =>
    {
        await work();
        return true;
    });

    public Task<T> OnMainAsync<T>(Func<Task<T>> work)
    {
        var done = new TaskCompletionSource<T>(TaskCreationOptions.RunContinuationsAsynchronously);
        MainThread.Dispatch(async () =>
        {
            try
            {
                done.SetResult(await work());
            }
            catch (Exception e)
            {
                done.SetException(e);
            }
        });
        return done.Task.WaitAsync(TimeSpan.FromSeconds(60));
    }

    /// <summary>Lets the main thread and the app's background work run until the main thread has had nothing to do
    /// for a moment (what a screen does after it appears: its loads from the server).</summary>
    public async Task SettleAsync(int quietMilliseconds = 150, int atMostMilliseconds = 5000)
    {
        var until = DateTime.UtcNow.AddMilliseconds(atMostMilliseconds);
        while (DateTime.UtcNow < until)
        {
            var ticks = 0;
            for (var i = 0; i < 3; i++)
            {
                await Task.Delay(quietMilliseconds / 3);
                await OnMainAsync(() => { ticks++; return Task.CompletedTask; });
            }
            if (ticks == 3 && !await OnMainAsync(() => Task.FromResult(HasPendingLoads())))
                return;
        }
    }

    /// <summary>A view on screen still loading (its IsLoading) keeps the settling going.</summary>
    private bool HasPendingLoads() =>
        Window.Page is { } page && ((IVisualTreeElement)page).GetVisualTreeDescendants()
            .OfType<global::JalbeRa.Controls.CustomContentView>().Any(x => x.IsLoading);

    public async ValueTask DisposeAsync()
    {
        Environment.SetEnvironmentVariable(LocalServerEnvironmentConfigs.SettingName, null);
        await _server.DisposeAsync();
        try
        {
            _data.Delete(true);
        }
        catch (IOException)
        {
            // The SQLite file may still be open by the app's connection; the temporary folder is left.
        }
    }

    private sealed class ApplicationHandler() : Microsoft.Maui.Handlers.ElementHandler<IApplication, object>(
        new PropertyMapper<IApplication, ApplicationHandler>())
    {
        protected override object CreatePlatformElement() => new();
    }

    /// <summary>Animation frames every 16 ms on the main thread.</summary>
    private sealed class MainThreadTicker(IDispatcher dispatcher) : ITicker
    {
        private IDispatcherTimer? _timer;

        public bool IsRunning => _timer?.IsRunning ?? false;
        public bool SystemEnabled => true;
        public Action? Fire { get; set; }
        public int MaxFps { get; set; } = 60;

        public void Start()
        {
            if (_timer is null)
            {
                _timer = dispatcher.CreateTimer();
                _timer.Interval = TimeSpan.FromMilliseconds(16);
                _timer.Tick += (_, _) => Fire?.Invoke();
            }
            _timer.Start();
        }

        public void Stop() => _timer?.Stop();
    }

    /// <summary>The app's error reporting, recorded.</summary>
    private sealed class RecordedErrors(List<Exception> errors) : IReportingErrorService
    {
        public Task ReportAsync(Exception exception)
        {
            lock (errors)
                errors.Add(exception);
            return Task.CompletedTask;
        }

        public Task ReportWithExtraInfoAsync(Exception exception, string extraInfo) => ReportAsync(exception);
    }
}
