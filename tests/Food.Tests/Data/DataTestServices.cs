/*
 * Registers what the data tests resolve through DependencyService, with the environment config
 * pointed at a given local URL. The signed-in user and the session refresh are test objects whose
 * state the tests set and read. LocalApi is a small HttpListener server: each request is recorded,
 * then answered with whatever the test's Answer returns for its method and path.
 */
using System.Net;
using System.Net.Sockets;
using System.Text;
using Food.Definitions.Enums;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.Stores;
using Food.Services;
using Food.Services.EnvironmentConfigs;
using Microsoft.Maui.Controls;

namespace Food.Tests.Data;

/// <summary>
/// What the data parts resolve through DependencyService, as the app registers it (BranoZo's
/// services, the resources, JalbeRa's exception handling, 010's gateway), with the environment
/// pointed at the given address and the signed-in user and the session refresh played by the test.
/// </summary>
internal static class DataTestServices
{
    /// <summary>
    /// Returns both test objects so a test can change the user's details or the outcome of a
    /// refresh.
    /// </summary>
    public static (TestUserContext User, TestAuthentication Authentication) Register(Uri server)
    {
        Food.Services.BranoZo.DependencyInjection.Inject();
        Food.Services.DependencyInjection.Inject();
        Food.Resources.DependencyInjection.Inject();
        DependencyService.Register<global::JalbeRa.Services.IExceptionHandlingService, global::JalbeRa.Services.Implementations.ExceptionHandlingService>();
        // The production environment config wrapped with the local server's address.
        DependencyService.RegisterSingleton<IEnvironmentConfigsService>(
            new LocalServerEnvironmentConfigs(new Food.Services.BranoZo.EnvironmentConfigs.EnvironmentConfigsProdService(), server));
        Food.Gateway.APIClient.DependencyInjection.Inject();

        // The user context and authentication service are registered last, after all the
        // injections above.
        var user = new TestUserContext();
        var authentication = new TestAuthentication();
        DependencyService.RegisterSingleton<IAppGatewayUserContext>(user);
        DependencyService.RegisterSingleton<IAuthenticationService>(authentication);
        return (user, authentication);
    }
}

internal class TestUserContext : IAppGatewayUserContext
{
    public string? AccessToken { get; set; } = "access-token";
    public string? CachedPrimaryCardNumber => null;
    public LoyaltyProgramEnum? CachedLoyaltyProgram => LoyaltyProgramEnum.Dortevik;
    public Task<string> GetBiometricScopeToken() => Task.FromResult("biometric-token");

    /// <summary>
    /// The default details can be replaced in part with a "with" expression on the tuple, as
    /// FakeApiGatewayTests does for User.
    /// </summary>
    public (AccountUserDetailsModel User, MinimalStoreModel? PreferedStore, bool UseElectronicReceipt, bool IsAuthenticated, LoyaltyProgramEnum StoreLoyalty) FakeAccountUserDetails { get; set; }
        = (new AccountUserDetailsModel("Test", "User", "test@example.com", AuthenticationStatus.Authenticated),
            new MinimalStoreModel(6140, "Store", "100", "rue Principale", "Montréal", ProvinceEnum.Quebec, "H2X 1A1"),
            true, true, LoyaltyProgramEnum.Dortevik);
}

/// <summary>
/// The session refresh the gateway asks for on a 401: answers Refreshes and counts the asks.
/// </summary>
internal class TestAuthentication : IAuthenticationService
{
    public bool Refreshes { get; set; }
    public int Refreshed { get; private set; }

    /// <summary>
    /// Counts every call, whatever Refreshes returns, so tests can check that exactly one refresh
    /// was asked for.
    /// </summary>
    public Task<bool> TryRefreshSessionAsync()
    {
        Refreshed++;
        return Task.FromResult(Refreshes);
    }

    /// <summary>
    /// The members the tests do not use throw NotSupportedException, so any unexpected call fails
    /// the test visibly.
    /// </summary>
    public Task<AuthenticatedSessionModel> CreateAccountAsync(Type viewType) => throw new NotSupportedException();
    public Task<AuthenticatedSessionModel> GetAuthenticatedSessionAsync(Type viewType, AuthenticationType authenticationType = default) => throw new NotSupportedException();
    public Task<bool> GetAnonymousSessionAsync(long? preferredStoreId) => throw new NotSupportedException();
    public Task EndSessionAsync(bool clearSsoCache = false) => throw new NotSupportedException();
}

/// <summary>
/// A small HTTP server on 127.0.0.1 standing for the grocery API: the test's Answer gives each
/// request's status and JSON body; the requests are kept.
/// </summary>
internal sealed class LocalApi : IDisposable
{
    private readonly HttpListener _listener = new();

    public LocalApi()
    {
        Url = new Uri($"http://127.0.0.1:{FreePort()}/");
        // AbsoluteUri of a Uri built with a trailing slash ends in "/", which HttpListener
        // requires of its prefixes.
        _listener.Prefixes.Add(Url.AbsoluteUri);
        _listener.Start();
        // The serving loop runs in the background, and the constructor returns once the listener
        // has started.
        _ = Task.Run(ServeAsync);
    }

    public Uri Url { get; }

    /// <summary>
    /// Receives the HTTP method and the path with its query. The default answers 200 with "{}".
    /// </summary>
    public Func<string, string, (int Status, string Body)> Answer { get; set; } = (_, _) => (200, "{}");

    /// <summary>
    /// Filled from the serving loop under a lock and read by the tests.
    /// </summary>
    public List<(string Method, string Path, string Body)> Requests { get; } = new();

    /// <summary>
    /// Error("X") gives {"errors":[{"code":"X","message":"test"}]}. The code and message are
    /// inserted without escaping.
    /// </summary>
    public static string Error(string code, string message = "test") => $$"""{"errors":[{"code":"{{code}}","message":"{{message}}"}]}""";

    public static int FreePort()
    {
        // Port 0 lets the OS choose a free port. Stopping the listener releases it for
        // HttpListener to take.
        var listener = new TcpListener(IPAddress.Loopback, 0);
        listener.Start();
        var port = ((IPEndPoint)listener.LocalEndpoint).Port;
        listener.Stop();
        return port;
    }

    private async Task ServeAsync()
    {
        while (_listener.IsListening)
        {
            HttpListenerContext context;
            // GetContextAsync throws once Dispose closes the listener, which ends the loop.
            try { context = await _listener.GetContextAsync(); }
            catch (Exception) { return; }

            var body = await new StreamReader(context.Request.InputStream).ReadToEndAsync();
            var path = context.Request.Url!.PathAndQuery;
            // The request is recorded before Answer is called, so requests answered with errors
            // are counted too.
            lock (Requests) Requests.Add((context.Request.HttpMethod, path, body));

            var (status, json) = Answer(context.Request.HttpMethod, path);
            context.Response.StatusCode = status;
            context.Response.ContentType = "application/json";
            var bytes = Encoding.UTF8.GetBytes(json);
            await context.Response.OutputStream.WriteAsync(bytes);
            // Closing the response sends it to the client.
            context.Response.Close();
        }
    }

    public void Dispose() => _listener.Close();
}
