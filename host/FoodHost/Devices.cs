// Stand-ins for the phone's device services: the host's part, as Android provides them; the app's own code registers
// none of them. Each reports on the console what the app asked of it and answers as a phone would: online (no server
// answers while the network is off), browser, map, phone and share requests opened, a fingerprint and permission
// requests that answer as they are told, the camera reader that sees the barcode it is shown. Preferences and secure
// storage keep their values in files in the app's data folder, so they last from one start to the next, as on a phone.
using System.Globalization;
using System.Net;
using System.Net.Sockets;
using System.Text.Json;
using JalbeRa.Definitions.Enums;
using JalbeRa.Definitions.Models;
using JalbeRa.Definitions.Services;
using JalbeRa.Enums;
using JalbeRa.Services;
using Microsoft.Maui.ApplicationModel.DataTransfer;
using Microsoft.Maui.Devices.Sensors;
using Microsoft.Maui.Networking;

namespace FoodHost;

public sealed class Devices(string appName, string version, string dataFolder, Action<string> report)
    : IConnectivity, IDeviceInfo, IAppInfo, IVersionTracking, IBrowser, ILauncher, IShare, IPhoneDialer, IMap, IGeolocation,
      IBiometricService, IOrientationService, IBrightnessService, ISystemBarsService, INavigationBarService,
      IAndroidWindowSetSoftInputMode, IParentWindowLocatorService, IPermissionsService, IWebProxy
{
    NetworkAccess _network = NetworkAccess.Internet;

    /// <summary>A port of this machine that takes no connection: where requests go while the network is off.</summary>
    readonly Socket _nowhere = new(SocketType.Stream, ProtocolType.Tcp);

    /// <summary>What the fingerprint reader answers next (the user's finger).</summary>
    public FingerprintAuthenticationResultStatus Fingerprint { get; set; } = FingerprintAuthenticationResultStatus.Succeeded;

    /// <summary>What the user answers when the app asks for a permission (granted unless told), and what was answered.</summary>
    public PermissionStatus PermissionAnswer { get; set; } = PermissionStatus.Granted;
    readonly Dictionary<Type, PermissionStatus> _permissions = [];

    /// <summary>The user answers the next requests so, and the answers given before are taken back (as in the phone's settings).</summary>
    public void SetPermission(bool granted)
    {
        PermissionAnswer = granted ? PermissionStatus.Granted : PermissionStatus.Denied;
        lock (_permissions) _permissions.Clear();
    }

    /// <summary>Where the phone is (Montreal unless told).</summary>
    public Location Location { get; set; } = new(45.5019, -73.5674);

    /// <summary>Registered in builder.Services before Build: MAUI makes each one the static default (Connectivity, DeviceInfo, ...).</summary>
    public void Register(IServiceCollection services)
    {
        services.AddSingleton<IPreferences>(new Store(Path.Combine(dataFolder, "preferences.json")));
        services.AddSingleton<ISecureStorage>(new Store(Path.Combine(dataFolder, "securestorage.json")));
        foreach (var type in new[] { typeof(IConnectivity), typeof(IDeviceInfo), typeof(IAppInfo), typeof(IVersionTracking), typeof(IBrowser),
                     typeof(ILauncher), typeof(IShare), typeof(IPhoneDialer), typeof(IMap), typeof(IGeolocation) })
            services.AddSingleton(type, this);
        // The app's HTTP clients go through the system's default proxy: while the network is off, nothing answers them.
        _nowhere.Bind(new IPEndPoint(IPAddress.Loopback, 0));
        HttpClient.DefaultProxy = this;
    }

    /// <summary>The JalbeRa services whose Android implementations are out of the build, registered through
    /// DependencyService as the platform project would, after the app's own registrations.</summary>
    public void RegisterJalbeRa()
    {
        DependencyService.RegisterSingleton<IBiometricService>(this);
        DependencyService.RegisterSingleton<IOrientationService>(this);
        DependencyService.RegisterSingleton<IBrightnessService>(this);
        DependencyService.RegisterSingleton<ISystemBarsService>(this);
        DependencyService.RegisterSingleton<INavigationBarService>(this);
        DependencyService.RegisterSingleton<IAndroidWindowSetSoftInputMode>(this);
        DependencyService.RegisterSingleton<IParentWindowLocatorService>(this);
        DependencyService.RegisterSingleton<IPermissionsService>(this);
    }

    public void SetNetwork(bool online)
    {
        _network = online ? NetworkAccess.Internet : NetworkAccess.None;
        ConnectivityChanged?.Invoke(this, new ConnectivityChangedEventArgs(_network, ((IConnectivity)this).ConnectionProfiles));
    }

    public void Rotate(DeviceRotation rotation) => OnOrientationChanged?.Invoke(rotation);

    Task<bool> Opened(string what) { report(what); return Task.FromResult(true); }

    // Network, device, app
    IEnumerable<ConnectionProfile> IConnectivity.ConnectionProfiles => _network == NetworkAccess.Internet ? [ConnectionProfile.WiFi] : [];
    NetworkAccess IConnectivity.NetworkAccess => _network;
    public event EventHandler<ConnectivityChangedEventArgs> ConnectivityChanged;
    Uri IWebProxy.GetProxy(Uri destination) => new($"http://127.0.0.1:{((IPEndPoint)_nowhere.LocalEndPoint!).Port}/");
    bool IWebProxy.IsBypassed(Uri host) => _network == NetworkAccess.Internet;
    ICredentials IWebProxy.Credentials { get; set; }
    string IDeviceInfo.Model => "FoodHost";
    string IDeviceInfo.Manufacturer => "FoodHost";
    string IDeviceInfo.Name => "FoodHost";
    string IDeviceInfo.VersionString => "14";
    Version IDeviceInfo.Version => new(14, 0);
    DevicePlatform IDeviceInfo.Platform => DevicePlatform.Android;
    DeviceIdiom IDeviceInfo.Idiom => DeviceIdiom.Phone;
    DeviceType IDeviceInfo.DeviceType => DeviceType.Virtual;
    string IAppInfo.PackageName => "food." + appName.ToLowerInvariant();
    string IAppInfo.Name => appName;
    string IAppInfo.VersionString => version;
    Version IAppInfo.Version => Version.Parse(version);
    string IAppInfo.BuildString => version;
    void IAppInfo.ShowSettingsUI() => report("settings: the app's settings screen opens");
    AppTheme IAppInfo.RequestedTheme => AppTheme.Light;
    AppPackagingModel IAppInfo.PackagingModel => AppPackagingModel.Packaged;
    LayoutDirection IAppInfo.RequestedLayoutDirection => LayoutDirection.LeftToRight;

    // Version tracking: this run's version is the only one the host has seen.
    void IVersionTracking.Track() { }
    bool IVersionTracking.IsFirstLaunchEver => false;
    bool IVersionTracking.IsFirstLaunchForCurrentVersion => false;
    bool IVersionTracking.IsFirstLaunchForCurrentBuild => false;
    string IVersionTracking.CurrentVersion => version;
    string IVersionTracking.CurrentBuild => version;
    string IVersionTracking.PreviousVersion => null;
    string IVersionTracking.PreviousBuild => null;
    string IVersionTracking.FirstInstalledVersion => version;
    string IVersionTracking.FirstInstalledBuild => version;
    IReadOnlyList<string> IVersionTracking.VersionHistory => [version];
    IReadOnlyList<string> IVersionTracking.BuildHistory => [version];
    bool IVersionTracking.IsFirstLaunchForVersion(string v) => false;
    bool IVersionTracking.IsFirstLaunchForBuild(string b) => false;

    // Browser, launcher, share, phone, map
    Task<bool> IBrowser.OpenAsync(Uri uri, BrowserLaunchOptions options) => Opened($"browser: opens {uri}");
    Task<bool> ILauncher.CanOpenAsync(Uri uri) => Task.FromResult(true);
    Task<bool> ILauncher.OpenAsync(Uri uri) => Opened($"launcher: opens {uri}");
    Task<bool> ILauncher.OpenAsync(OpenFileRequest request) => Opened($"launcher: opens the file {request.File?.FullPath}");
    Task<bool> ILauncher.TryOpenAsync(Uri uri) => Opened($"launcher: opens {uri}");
    // The text's line breaks print as \n: a report is one line.
    Task IShare.RequestAsync(ShareTextRequest request) => Opened($"share: {request.Title} {request.Text?.ReplaceLineEndings("\\n")} {request.Uri}");
    Task IShare.RequestAsync(ShareFileRequest request) => Opened($"share: the file {request.File?.FullPath}");
    Task IShare.RequestAsync(ShareMultipleFilesRequest request) => Opened($"share: {request.Files?.Count} files");
    bool IPhoneDialer.IsSupported => true;
    void IPhoneDialer.Open(string number) => report($"phone: dials {number}");
    Task IMap.OpenAsync(double latitude, double longitude, MapLaunchOptions options) => Opened($"map: {options?.Name} at {latitude}, {longitude}, {options?.NavigationMode}");
    Task IMap.OpenAsync(Placemark placemark, MapLaunchOptions options) => Opened($"map: {options?.Name} at {placemark?.Thoroughfare} {placemark?.Locality}, {options?.NavigationMode}");
    Task<bool> IMap.TryOpenAsync(double latitude, double longitude, MapLaunchOptions options) => Opened($"map: {options?.Name} at {latitude}, {longitude}");
    Task<bool> IMap.TryOpenAsync(Placemark placemark, MapLaunchOptions options) => Opened($"map: {options?.Name} at {placemark?.Thoroughfare} {placemark?.Locality}");

    // Geolocation
    Task<Location> IGeolocation.GetLastKnownLocationAsync() => Task.FromResult(Location);
    Task<Location> IGeolocation.GetLocationAsync(GeolocationRequest request, CancellationToken token) => Task.FromResult(Location);
    bool IGeolocation.IsListeningForeground => false;
    bool IGeolocation.IsEnabled => true;
    event EventHandler<GeolocationLocationChangedEventArgs> IGeolocation.LocationChanged { add { } remove { } }
    event EventHandler<GeolocationListeningFailedEventArgs> IGeolocation.ListeningFailed { add { } remove { } }
    Task<bool> IGeolocation.StartListeningForegroundAsync(GeolocationListeningRequest request) => Task.FromResult(false);
    void IGeolocation.StopListeningForeground() { }

    // Permissions: asked once, then the answer stands.
    public bool IsRequestingPermission { get; set; }
    Task<PermissionStatus> IPermissionsService.CheckStatusAsync<TPermission>()
    {
        lock (_permissions) return Task.FromResult(_permissions.GetValueOrDefault(typeof(TPermission), PermissionStatus.Unknown));
    }
    Task<PermissionStatus> IPermissionsService.RequestAsync<TPermission>()
    {
        report($"permission: the app asks for {typeof(TPermission).Name}: {PermissionAnswer}");
        lock (_permissions) _permissions[typeof(TPermission)] = PermissionAnswer;
        return Task.FromResult(PermissionAnswer);
    }

    // Fingerprint reader
    Task<FingerprintAvailability> IBiometricService.GetAvailabilityAsync(bool allowAlternativeAuthentication) => Task.FromResult(FingerprintAvailability.Available);
    Task<AuthenticationType> IBiometricService.GetAuthenticationTypeAsync() => Task.FromResult(AuthenticationType.Fingerprint);
    Task<FingerprintAuthenticationResult> IBiometricService.AuthenticateAsync(AuthenticationRequestConfiguration config, CancellationToken token)
    {
        report($"fingerprint: {config?.Title} {config?.Reason}: {Fingerprint}");
        return Task.FromResult(new FingerprintAuthenticationResult { Status = Fingerprint });
    }
    void IBiometricService.SaveBiometricState() { }
    bool IBiometricService.HasBiometricSettingsChanged() => false;

    // Screen: orientation, brightness, system bars, keyboard, window
    public event Handler<DeviceRotation> OnOrientationChanged;
    void IOrientationService.SetContentRotation(DeviceRotation rotation) => report($"screen: content rotated {rotation}");
    void IBrightnessService.SetMaxBrightness() => report("screen: brightness at its maximum");
    void IBrightnessService.RestoreBrightness() => report("screen: brightness restored");
    Task<(Thickness statusBar, Thickness navigationBar)> ISystemBarsService.SetupStatusBarAsync(bool isOverlay, Color backgroundColor, StatusBarTextStyleEnum foregroundColor, Color navigationBarColor)
    {
        report($"screen: status bar {backgroundColor?.ToArgbHex()} {foregroundColor}{(isOverlay ? " over the page" : "")}, navigation bar {navigationBarColor?.ToArgbHex()}");
        return Task.FromResult((Thickness.Zero, Thickness.Zero));
    }
    Task<bool> ISystemBarsService.TryMakeStatusBarTransparentOverlayAsync(Color backgroundColor, StatusBarTextStyleEnum foregroundColor, Color navigationBarColor) => Task.FromResult(true);
    Task<bool> ISystemBarsService.TryMakeStatusBarOpaqueAsync(Color backgroundColor, StatusBarTextStyleEnum foregroundColor, Color navigationBarColor) => Task.FromResult(true);
    Task ISystemBarsService.Android_KeepOnlyOneNavigationBar() => Task.CompletedTask;
    void ISystemBarsService.HideStatusBar() { }
    void ISystemBarsService.ShowStatusBar() { }
    void INavigationBarService.Android_SetNavigationBarColor(Color color) { }
    int INavigationBarService.GetHeight() => 0;
    void INavigationBarService.IOS_CacheNavigationBarHeight(int height) { }
    void IAndroidWindowSetSoftInputMode.SetSoftInputModeAdjustResize() { }
    void IAndroidWindowSetSoftInputMode.SetSoftInputModeAdjustNothing() { }
    void IAndroidWindowSetSoftInputMode.SetSoftInputModeAdjustPan() { }
    object IParentWindowLocatorService.GetCurrentParentWindow() => Application.Current?.Windows.FirstOrDefault();

    /// <summary>Preferences or secure storage: string values in a file of the app's data folder.</summary>
    sealed class Store(string file) : IPreferences, ISecureStorage
    {
        readonly Dictionary<string, string> _values = File.Exists(file) ? JsonSerializer.Deserialize<Dictionary<string, string>>(File.ReadAllText(file)) : [];

        string Key(string key, string sharedName) => sharedName is null ? key : sharedName + "/" + key;

        T Change<T>(Action change, T result)
        {
            lock (_values) { change(); File.WriteAllText(file, JsonSerializer.Serialize(_values)); }
            return result;
        }

        public bool ContainsKey(string key, string sharedName) { lock (_values) return _values.ContainsKey(Key(key, sharedName)); }
        public void Remove(string key, string sharedName) => Change(() => _values.Remove(Key(key, sharedName)), 0);
        public void Clear(string sharedName) => Change(() => { foreach (var k in _values.Keys.Where(k => sharedName is null ? !k.Contains('/') : k.StartsWith(sharedName + "/")).ToList()) _values.Remove(k); }, 0);
        public void Set<T>(string key, T value, string sharedName) => Change(() => _values[Key(key, sharedName)] = Convert.ToString(value, CultureInfo.InvariantCulture), 0);
        public T Get<T>(string key, T defaultValue, string sharedName)
        {
            lock (_values)
                return _values.TryGetValue(Key(key, sharedName), out var value) ? (T)Convert.ChangeType(value, typeof(T), CultureInfo.InvariantCulture) : defaultValue;
        }

        public Task<string> GetAsync(string key) { lock (_values) return Task.FromResult(_values.GetValueOrDefault(key)); }
        public Task SetAsync(string key, string value) => Change(() => _values[key] = value, Task.CompletedTask);
        public bool Remove(string key) { var removed = false; Change(() => removed = _values.Remove(key), 0); return removed; }
        public void RemoveAll() => Change(() => _values.Clear(), 0);
    }
}
