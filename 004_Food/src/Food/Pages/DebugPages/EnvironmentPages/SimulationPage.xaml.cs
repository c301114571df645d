/*
 * A debug page that lets a tester choose the environment, a real or fake API gateway, slow or
 * flaky wrapping, a simulated authentication status and several fake-account flags, then rebuilds
 * the app's services from those choices. The bindable properties take their defaults from the
 * services registered at the moment, so the page opens showing the current setup. The page is its
 * own binding context, and the switch handlers write back into these properties.
 * ConfirmButton_Clicked reads every property once and runs a fixed sequence: inject configs,
 * register the new singletons, clear caches, optionally wipe local data, then sign out.
 */
#pragma warning disable CS1591

namespace Food.Pages.DebugPages.EnvironmentPages;

using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.Services.Implementations;
using Food.Application.ViewModels.Account;
using Food.Definitions.Configs;
using Food.Definitions.Enums;
using Food.Definitions.Gateways;
using Food.Definitions.Models.DebugPage;
using Food.Definitions.Repositories;
using Food.Gateway.APIClient;
using Food.Gateway.APIClient.Gateways;
using Food.Gateway.APIClient.Gateways.Simulated;
using Food.Services;
using Food.Services.EnvironmentConfigs;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Converters;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class SimulationPage : JalbeRa.Controls.CustomContentPage
{
    public (bool TestsUI, string AccountMethod) TestsUI;

    /// <summary>
    /// These static properties look up the service on every access rather than caching it, so once
    /// ConfirmButton_Clicked registers a new singleton, later reads such as _api or _userCache
    /// return the new instance.
    /// </summary>
    private static IAppSettingsRepository _appSettings => DependencyService.Get<IAppSettingsRepository>();

    private static IUserSettingsRepository _userSettings => DependencyService.Get<IUserSettingsRepository>();

    private static IApiGateway _api => DependencyService.Get<IApiGateway>();

    private static IUserCache _userCache => DependencyService.Get<IUserCache>();

    private static IAuthenticationService _auth => DependencyService.Get<IAuthenticationService>();

    private static IStoresService _stores => DependencyService.Get<IStoresService>();

    private static IEnvironmentConfigsService _env => DependencyService.Get<IEnvironmentConfigsService>();

    private static IEnvironmentConfigsInjectionService _envInjection => DependencyService.Get<IEnvironmentConfigsInjectionService>();

    private static IAppContext _appContext => DependencyService.Get<IAppContext>();

    private static IWebViewService _webViewService => DependencyService.Get<IWebViewService>();

    private static IAppVersionService _appVersionService => DependencyService.Get<IAppVersionService>();

    /// <summary>
    /// Builds one picker item per enum value, labelled with the enum name minus the
    /// "AuthenticatedSession_" prefix. A value named AuthenticatedSession_Foo would show as "Foo",
    /// and names without the prefix show unchanged.
    /// </summary>
    public IReadOnlyList<PickerItemViewModel<AuthenticationStatus>> AuthenticationStatuses { get; } = Enum.GetValues(typeof(AuthenticationStatus)).Cast<AuthenticationStatus>().Select(x => new PickerItemViewModel<AuthenticationStatus>(x, Enum.GetName(typeof(AuthenticationStatus), x).Replace("AuthenticatedSession_", ""))).ToList();

    /// <summary>
    /// Defaults to the environment in effect now. Any change clears Version, so a version typed for
    /// one environment is not carried into the next; an empty Version then makes confirm register
    /// the real AppVersionService.
    /// </summary>
    private static readonly BindableProperty SelectedEnvironmentProperty = BindableProperty.Create(propertyName: nameof(SelectedEnvironment), returnType: typeof(string), declaringType: typeof(SimulationPage), defaultValueCreator: _ => _env.Environment, propertyChanged: (page, oldEnv, env) =>
    {
        var simulationPage = (SimulationPage)page;
        simulationPage.Version = string.Empty;
    }, defaultBindingMode: BindingMode.OneWay);

    /// <summary>
    /// Starts null and is filled from the version service each time the page appears.
    /// </summary>
    public static readonly BindableProperty VersionProperty = BindableProperty.Create(propertyName: nameof(Version), returnType: typeof(string), declaringType: typeof(SimulationPage), defaultValue: null);

    /// <summary>
    /// True when the gateway returned by Unwrapped() is a FakeApiGateway, so a fake that sits
    /// inside slow or flaky layers still reads as mocked.
    /// </summary>
    public static readonly BindableProperty UseMockProperty = BindableProperty.Create(propertyName: nameof(UseMock), returnType: typeof(bool), declaringType: typeof(SimulationPage), defaultValueCreator: _ => _api.Unwrapped() is FakeApiGateway);

    /// <summary>
    /// Reflects whether the gateway registered now has a Slow layer; UseFlaky below does the same
    /// check for a Flaky layer.
    /// </summary>
    public static readonly BindableProperty UseSlowProperty = BindableProperty.Create(propertyName: nameof(UseSlow), returnType: typeof(bool), declaringType: typeof(SimulationPage), defaultValueCreator: _ => _api.HasLayer<IApiGateway, Slow<IApiGateway>>());

    public static readonly BindableProperty UseFlakyProperty = BindableProperty.Create(propertyName: nameof(UseFlaky), returnType: typeof(bool), declaringType: typeof(SimulationPage), defaultValueCreator: _ => _api.HasLayer<IApiGateway, Flaky<IApiGateway>>());

    /// <summary>
    /// Picks the item matching the cached user's status. With no cached user, or no matching item,
    /// it falls back to the Authenticated item.
    /// </summary>
    public static readonly BindableProperty SelectedStatusProperty = BindableProperty.Create(propertyName: nameof(SelectedStatus), returnType: typeof(PickerItemViewModel<AuthenticationStatus>), declaringType: typeof(SimulationPage), defaultValueCreator: (x) => ((SimulationPage)x).AuthenticationStatuses.FirstOrDefault(a => a.Value == _userCache.User?.AuthenticationStatus) ?? ((SimulationPage)x).AuthenticationStatuses.First(e => e.Value == AuthenticationStatus.Authenticated));

    /// <summary>
    /// True only when the current gateway is a FakeApiGateway whose IsEmptyUser is false; a real
    /// gateway gives false. Confirm passes !UseFakeAccountData as the fake's first constructor
    /// argument, so the setting round-trips.
    /// </summary>
    public static readonly BindableProperty UseFakeAccountDataProperty = BindableProperty.Create(propertyName: nameof(UseFakeAccountData), returnType: typeof(bool), declaringType: typeof(SimulationPage), defaultValueCreator: a => _api.Unwrapped() as FakeApiGateway is { IsEmptyUser: false });

    public static readonly BindableProperty ClearLocalDataProperty = BindableProperty.Create(propertyName: nameof(ClearLocalData), returnType: typeof(bool), declaringType: typeof(SimulationPage), defaultValue: false);

    /// <summary>
    /// Read from the cached user; with no cached user this defaults to false, and
    /// StoreHasProductFinder does the same with an empty or missing URL.
    /// </summary>
    public static readonly BindableProperty WasMemberProperty = BindableProperty.Create(propertyName: nameof(WasMember), returnType: typeof(bool), declaringType: typeof(SimulationPage), defaultValueCreator: _ => _userCache.User?.WasMember ?? false);

    public static readonly BindableProperty StoreHasProductFinderProperty = BindableProperty.Create(propertyName: nameof(StoreHasProductFinder), returnType: typeof(bool), declaringType: typeof(SimulationPage), defaultValueCreator: _ => !string.IsNullOrEmpty(_userCache.User?.ProductFinderWebviewUrl));

    public static readonly BindableProperty IsTestUIProperty = BindableProperty.Create(propertyName: nameof(IsTestUI), returnType: typeof(bool), declaringType: typeof(SimulationPage), defaultValue: false);

    /// <summary>
    /// Defaults to the first scenario, "Default". TestUIScenario is an instance initializer, so it
    /// already exists when this creator runs on the page.
    /// </summary>
    public static readonly BindableProperty SelectedTestUIScenarioProperty = BindableProperty.Create(propertyName: nameof(SelectedTestUIScenario), returnType: typeof(PickerItemViewModel<string>), declaringType: typeof(SimulationPage), defaultValueCreator: (a) => ((SimulationPage)a).TestUIScenario.First());

    /// <summary>
    /// When true, confirm passes Stores[1] to the fake gateway as the context store; otherwise it
    /// passes null.
    /// </summary>
    public static readonly BindableProperty IsOntarioStoreProperty = BindableProperty.Create(propertyName: nameof(IsOntarioStore), returnType: typeof(bool), declaringType: typeof(SimulationPage), defaultValue: false);

    public SimulationPage()
    {
        this.InitializeComponent();
        // Binding to the page itself lets the XAML bind straight to the properties declared here.
        this.BindingContext = this;
    }

    /// <summary>
    /// Queried again on each read, so the list follows whatever the injection service supports.
    /// </summary>
    public IReadOnlyList<string> EnvironmentOptions => _envInjection.GetSupportedEnvironments().ToList();

    public IAppContext AppContext => _appContext;

    public bool IsTestUI
    {
        get { return (bool)this.GetValue(IsTestUIProperty); }
        set { this.SetValue(IsTestUIProperty, value); }
    }

    public bool IsOntarioStore
    {
        get { return (bool)this.GetValue(IsOntarioStoreProperty); }
        set { this.SetValue(IsOntarioStoreProperty, value); }
    }

    public string SelectedEnvironment
    {
        get { return (string)this.GetValue(SelectedEnvironmentProperty); }
        set { this.SetValue(SelectedEnvironmentProperty, value); }
    }

    public string Version
    {
        get { return (string)this.GetValue(VersionProperty); }
        set { this.SetValue(VersionProperty, value); }
    }

    public bool UseMock
    {
        get { return (bool)this.GetValue(UseMockProperty); }
        set { this.SetValue(UseMockProperty, value); }
    }

    public bool UseSlow
    {
        get { return (bool)this.GetValue(UseSlowProperty); }
        set { this.SetValue(UseSlowProperty, value); }
    }

    public bool UseFlaky
    {
        get { return (bool)this.GetValue(UseFlakyProperty); }
        set { this.SetValue(UseFlakyProperty, value); }
    }

    public PickerItemViewModel<string> SelectedTestUIScenario
    {
        get { return (PickerItemViewModel<string>)this.GetValue(SelectedTestUIScenarioProperty); }
        set { this.SetValue(SelectedTestUIScenarioProperty, value); }
    }

    public PickerItemViewModel<AuthenticationStatus> SelectedStatus
    {
        get { return (PickerItemViewModel<AuthenticationStatus>)this.GetValue(SelectedStatusProperty); }
        set { this.SetValue(SelectedStatusProperty, value); }
    }

    public bool UseFakeAccountData
    {
        get { return (bool)this.GetValue(UseFakeAccountDataProperty); }
        set { this.SetValue(UseFakeAccountDataProperty, value); }
    }

    public bool ClearLocalData
    {
        get { return (bool)this.GetValue(ClearLocalDataProperty); }
        set { this.SetValue(ClearLocalDataProperty, value); }
    }

    public bool WasMember
    {
        get { return (bool)this.GetValue(WasMemberProperty); }
        set { this.SetValue(WasMemberProperty, value); }
    }

    public bool StoreHasProductFinder
    {
        get { return (bool)this.GetValue(StoreHasProductFinderProperty); }
        set { this.SetValue(StoreHasProductFinderProperty, value); }
    }

    /// <summary>
    /// Each item uses the same text as value and label; the Value of the selected one goes to the
    /// fake gateway together with IsTestUI.
    /// </summary>
    public IReadOnlyList<PickerItemViewModel<string>> TestUIScenario { get; } = new[]
  {
        new PickerItemViewModel<string>("Default", "Default"),
        new PickerItemViewModel<string>("Sans coupon", "Sans coupon"),
        new PickerItemViewModel<string>("Moins de 400 Points", "Moins de 400 Points"),
        new PickerItemViewModel<string>("Récompense à 3 chiffres", "Récompense à 3 chiffres"),
        new PickerItemViewModel<string>("Récompense à 4 chiffres", "Récompense à 4 chiffres"),
    }.ToList();

    protected override Task OnCustomAppearing()
    {
        // Refreshed on each appearance. If GetVersion returns null, Version stays null, and
        // confirm then treats it as blank.
        this.Version = _appVersionService.GetVersion()?.ToString();
        return base.OnCustomAppearing();
    }

    /// <summary>
    /// Applies the choice: the environment, the gateway (the server's, or the fake one with or without account data,
    /// the simulated connection status and, when asked, the Ontario context store, wrapped slow or flaky), the app
    /// version outside production and, for a simulated first use, the local data wiped. The app then starts again
    /// from its first page, signed out, on the new setup.
    /// </summary>
    private async void ConfirmButton_Clicked(object sender, EventArgs e)
    {
        // The whole sequence runs inside UseLockAsync, wrapped by HandleExceptionAsync. The order
        // matters: configs are injected before any new service is registered, and sign-out comes
        // last.
        await HandleExceptionAsync(async () => await UseLockAsync(async () =>
        {
            _envInjection.InjectEnvironmentConfigs(SelectedEnvironment);
            // Either gateway goes through Wrap, so the slow and flaky switches apply to the real
            // server gateway as well as the fake one.
            DependencyService.RegisterSingleton(Wrap<IApiGateway>(UseMock
                ? new FakeApiGateway(!UseFakeAccountData, userWasMember: WasMember, storeHasProductFinder: StoreHasProductFinder, testsUI: (IsTestUI, SelectedTestUIScenario?.Value),
                    simulatedStatus: SelectedStatus?.Value, contextStore: IsOntarioStore ? Stores[1] : null)
                : new ApiGateway()));
            // A fake version service is used only outside "Prod" and only when Version is not
            // blank. With "Prod" selected, any typed version is ignored and the real service is
            // registered.
            DependencyService.RegisterSingleton<IAppVersionService>(SelectedEnvironment != "Prod" && !string.IsNullOrWhiteSpace(Version)
                ? new FakeAppVersionService(Version)
                : new AppVersionService());
            // The web view cache and store data are cleared on every confirm, whether or not
            // ClearLocalData is set.
            _webViewService.ClearCache();
            await _stores.ClearDataAsync();

            // For a simulated first use, this clears the user cache and sets every
            // BoolAppSettingEnum setting to false.
            if (ClearLocalData)
            {
                await _userCache.ClearAsync();
                foreach (var setting in Enum.GetValues<BoolAppSettingEnum>())
                    await _appSettings.SetAsync(setting, false);
            }

            // Runs after every registration, so the restart picks up the gateway and version
            // service chosen above.
            await App.SignOutAsync();
        }));
    }

    /// <summary>
    /// Slow is applied first and Flaky wraps it, so with both switches on the result is
    /// Flaky(Slow(implementation)). With neither on, the instance is returned as is. Both layers
    /// receive null as their second argument.
    /// </summary>
    private T Wrap<T>(T implementation) where T : class
    {
        if (this.UseSlow is true)
        {
            implementation = Slow<T>.Of(implementation, null);
        }

        if (this.UseFlaky is true)
        {
            implementation = Flaky<T>.Of(implementation, null);
        }

        return implementation;
    }

    /// <summary>
    /// Each switch handler only copies the toggle state into its property; nothing is applied until
    /// confirm.
    /// </summary>
    private void MockSwitch_Toggled(object sender, ToggledEventArgs e)
    {
        this.UseMock = e.Value;
    }

    private void SlowSwitch_Toggled(object sender, ToggledEventArgs e)
    {
        this.UseSlow = e.Value;
    }

    private void FlakySwitch_Toggled(object sender, ToggledEventArgs e)
    {
        this.UseFlaky = e.Value;
    }

    /// <summary>
    /// The order matters: confirm picks index 1 as the Ontario context store.
    /// </summary>
    public static ApiConfigStore[] Stores { get; } =
    [
        new(LoyaltyProgramEnum.IxviNia, 1, "Québec/IxviNia (377)"),
        new(LoyaltyProgramEnum.SansDortevik, 390, "Ontario/SansDortevik (390)"),
    ];
}
