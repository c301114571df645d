using Microsoft.Maui.Controls;
using JalbeRa.Services;
using JalbeRa.Services.Implementations;
using JalbeRa.Services.Xamarin.Essentials;
using JalbeRa.Services.Xamarin.Essentials.Implementations;
using System;
using System.Collections.Generic;

namespace JalbeRa
{
    /// <summary>
    /// Static entry point that wires every service interface to its Android implementation through
    /// the MAUI DependencyService, so it must run before any code resolves one of these interfaces.
    /// </summary>
    public static class DependencyInjection
    {
        /// <summary>
        /// Register maps interface to type only, so instances are created lazily on first Get;
        /// order here does not matter except that a later registration of the same interface
        /// replaces an earlier one.
        /// </summary>
        public static void Inject()
        {
            // **** JalbeRa ****


            // Services
            DependencyService.Register<IExceptionHandlingService, ExceptionHandlingService>();
            DependencyService.Register<INetworkService, NetworkService>();
            DependencyService.Register<IPermissionsService, PermissionsService>();
            DependencyService.Register<IVersionTrackingService, VersionTrackingService>();
            DependencyService.Register<IThreadService, ThreadService>();
            DependencyService.Register<IXamarijalbeRaLocationService, XamarijalbeRaLocationService>();
            DependencyService.Register<IXamarijalbeRaPhoneService, XamarijalbeRaPhoneService>();
            DependencyService.Register<IXamarijalbeRaMapService, XamarijalbeRaMapService>();
            DependencyService.Register<IXamarijalbeRaBrowserService, XamarijalbeRaBrowserService>();
            DependencyService.Register<IXamarijalbeRaLauncherService, XamarijalbeRaLauncherService>();
            DependencyService.Register<IXamarijalbeRaMediaService, XamarijalbeRaMediaService>();
            DependencyService.Register<IXamarijalbeRaSecureStorageService, XamarijalbeRaSecureStorageService>();
            DependencyService.Register<IPreventAppearingDisappearingService, PreventAppearingDisappearingService>();
            DependencyService.Register<IXamarijalbeRaDeviceInfoService, XamarijalbeRaDeviceInfoService>();
            DependencyService.Register<IXamarijalbeRaConnectivityService, XamarijalbeRaConnectivityService>();
            DependencyService.Register<IXamarijalbeRaVersionTracking, XamarijalbeRaVersionTracking>();
            DependencyService.Register<IReportingErrorService, AppCenterCrashService>();
            // Tracking calls go through MultiTrackingService, which is expected to fan out to the
            // list registered on the next line.
            DependencyService.Register<ITrackingService, MultiTrackingService>();
            // Starts with an empty tracker list, so tracking is a no-op until an app registers its
            // own Lazy list of trackers after Inject runs.
            DependencyService.RegisterSingleton<Lazy<IEnumerable<ITrackingService>>>(new Lazy<IEnumerable<ITrackingService>>(() => new ITrackingService[0]));
            DependencyService.Register<IAccessAppSettingsService, AccessAppSettingsService>();
#if ANDROID
            DependencyService.Register<IAndroidWindowSetSoftInputMode, AndroidWindowSetSoftInputMode>();
#endif
            DependencyService.Register<IBackgroundService, BackgroundService>();
            DependencyService.Register<IBrightnessService, BrightnessService>();
            DependencyService.Register<IWalletService, WalletService>();
#if ANDROID
            DependencyService.Register<INavigationBarService, NavigationBarService>();
            DependencyService.Register<ISystemBarsService, SystemBarsService>();
#endif
            DependencyService.Register<IAccessibilityService, AccessibilityService>();
            DependencyService.Register<IFontAutoScalingService, FontAutoScalingService>();
#if ANDROID
            DependencyService.Register<IParentWindowLocatorService, ParentWindowLocatorService>();
#endif
#if ANDROID
            DependencyService.Register<IOrientationService, OrientationService>();
            // Biometrics resolve to the Android implementation only; this registration is built
            // for the Android target.
            DependencyService.Register<IBiometricService, BiometricService_Android>();
#endif
        }
    }
}
