using Food.Definitions.Enums;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.Stores;
using Food.Gateway.APIClient.Gateways;
using Food.Resources.Services.Implementation;
using Food.Services.EnvironmentConfigs;
using Food.Services.ProxySettings;
using Food.Tests.Resources;
using JalbeRa.Resources.TranslateService;
using Microsoft.AspNetCore.Builder;
using Microsoft.Maui.Controls;
using Xunit;

namespace Food.Tests.Server;

/// <summary>
/// The app's gateways as the BranoZo head sets them up with FOOD_SERVER_URL pointing at the API stand-in, which each
/// test starts afresh in-process (stubs/FoodApiServer, seeded from its data file) on a free port of 127.0.0.1.
/// </summary>
[Collection(DependencyServiceCollection.Name)]
public abstract class ApiServerTestBase : IAsyncLifetime
{
    private WebApplication _server = null!;

    protected string ServerUrl { get; private set; } = "";

    /// <summary>The signed-in user as the gateway reads it (the sign-in stand-in's token, or none).</summary>
    protected UserContext User { get; } = new();

    protected ApiGateway Api { get; private set; } = null!;

    public async Task InitializeAsync()
    {
        _server = FoodApiServer.Server.Create(["--urls", "http://127.0.0.1:0", "--Logging:LogLevel:Default", "Warning"]);
        await _server.StartAsync();
        ServerUrl = _server.Urls.First() + "/";

        Environment.SetEnvironmentVariable(LocalServerEnvironmentConfigs.SettingName, ServerUrl);
        Food.Services.BranoZo.DependencyInjection.Inject();
        DependencyService.RegisterSingleton<IProxyInfoProvider>(new ProxyInfoProvider());
        DependencyService.RegisterSingleton<IAppGatewayUserContext>(User);
        var translate = new TranslateService();
        DependencyService.RegisterSingleton<ITranslateService>(translate);
        translate.SetLanguage(global::JalbeRa.Definitions.Enums.LanguageEnum.English);
        Api = new ApiGateway();
    }

    public async Task DisposeAsync()
    {
        ((IDisposable)Api).Dispose();
        Environment.SetEnvironmentVariable(LocalServerEnvironmentConfigs.SettingName, null);
        await _server.DisposeAsync();
    }

    protected class UserContext : IAppGatewayUserContext
    {
        public string? AccessToken { get; set; }
        public string? CachedPrimaryCardNumber { get; set; }
        public LoyaltyProgramEnum? CachedLoyaltyProgram { get; set; }
        public Task<string> GetBiometricScopeToken() => Task.FromResult(AccessToken ?? "");
        public (AccountUserDetailsModel User, MinimalStoreModel? PreferedStore, bool UseElectronicReceipt, bool IsAuthenticated, LoyaltyProgramEnum StoreLoyalty) FakeAccountUserDetails => default;
    }
}
