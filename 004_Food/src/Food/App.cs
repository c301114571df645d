/*
 * Acts as the .NET MAUI application object: it starts startup tracking, sets English as the
 * language, runs an optional caller hook, and subscribes to app-wide events that each end in a
 * navigation, an error report or a sign-out. Navigation works by replacing the first window's root
 * page with a new CustomNavigationPage that wraps a newly created page, so the maintenance,
 * loyalty, sign-out and null-user flows all discard the current back stack. Rotation events go
 * from the orientation service into the events service, then through a shared throttler, which
 * pushes, reorients or removes a fullscreen card page. Services are looked up in DependencyService
 * on each access, so they must be registered before the constructor runs.
 */
using System.Diagnostics;
using System.Runtime.CompilerServices;
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.UseCases.Account;
using Food.Application.UseCases.Biometric;
using Food.Application.UseCases.Stores;
using Food.Caches;
using Food.Definitions.Gateways;
using Food.Pages;
using Food.Resources;
using Food.Services;
using Food.Services.BuildConfigs;
using Food.Services.Events;
using JalbeRa;
using JalbeRa.Controls;
using JalbeRa.Definitions.Enums;
using JalbeRa.Definitions.Exceptions;
using JalbeRa.Definitions.Helpers;
using JalbeRa.Definitions.Services;
using JalbeRa.Resources.TranslateService;
using JalbeRa.Services;
using JalbeRa.ViewModels;
using Throttler = JalbeRa.Definitions.Helpers.Throttler;

namespace Food
{
    public partial class App : CustomApplication
    {
        /// <summary>
        /// Each of these properties calls DependencyService.Get on every access instead of caching
        /// the result, so it returns whatever is registered at the moment it is read.
        /// </summary>
        private static IBuildConfigsService _buildConfigsService => DependencyService.Get<IBuildConfigsService>();
        private static IEventsService _events => DependencyService.Get<IEventsService>();
        private static IOrientationService _orientation => DependencyService.Get<IOrientationService>();
        private static IThreadService _threadService => DependencyService.Get<IThreadService>();
        private static IUserCache _userCache => DependencyService.Get<IUserCache>();
        private static IAuthenticationService _auth => DependencyService.Get<IAuthenticationService>();
        private static IReportingErrorService _reportingErrorService => DependencyService.Get<IReportingErrorService>();
        private static IVerifyBiometrySettingsChanged _verifyBiometrySettingsChanged => DependencyService.Get<IVerifyBiometrySettingsChanged>();
        private static IVerifyLoyaltyChanged _verifyLoyaltyChanged => DependencyService.Get<IVerifyLoyaltyChanged>();
        private static IDeepLinkCache _deepLinkCache => DependencyService.Get<IDeepLinkCache>();
        private static ICheckServerMaintenance _checkServerMaintenance => DependencyService.Get<ICheckServerMaintenance>();
        private static ITranslateService _translateService => DependencyService.Get<ITranslateService>();
        private static IPerformanceTrackingService _performanceTrackingService => DependencyService.Get<IPerformanceTrackingService>();

        /// <summary>
        /// Hides the base Current with a cast, so it throws InvalidCastException if the running
        /// Application is not an App.
        /// </summary>
        public static new App Current => (App)Microsoft.Maui.Controls.Application.Current;
        /// <summary>
        /// Returns null when there is no window, when the root is not a CustomNavigationPage, or
        /// when its current page is not a MasterPage.
        /// </summary>
        public static MasterPage MasterPage => (Current.Windows.FirstOrDefault()?.Page as CustomNavigationPage)?.CurrentPage as MasterPage;
        /// <summary>
        /// OnOrientationChanged ignores rotation while this reports Any, so holders can keep the
        /// fullscreen card from opening or closing.
        /// </summary>
        public static readonly SemaphoreViewModel LockFullscreenBarCode = new SemaphoreViewModel();

        /// <summary>
        /// A single throttler with a 250 ms interval is shared by every rotation case: the rotation
        /// cases schedule through it with ScheduleOrReplace, and FaceUpOrFaceDown calls Cancel on
        /// it.
        /// </summary>
        private Throttler _orientationThrottler = new Throttler(TimeSpan.FromMilliseconds(250));
        /// <summary>
        /// This is static, so it outlives any single App instance, and only the first PageAppearing
        /// in the process runs the biometry check.
        /// </summary>
        private static bool _firstTimeForInstance = true;

        public App(Action<App> configure = null)
        {
            InitializeComponent();

            _performanceTrackingService.StartAppStartupTracking();

            _translateService.SetLanguage(LanguageEnum.English);

            // The hook runs after the language is set and before any event handler is attached.
            configure?.Invoke(this);

            _events.OnSessionExpiredUnhandled += OnSessionExpired;
            _events.OnCacheDataInvalidated += OnCacheDataInvalidated;
            // A language change reuses the cache-invalidation handler and ignores the language
            // value.
            _events.OnLanguageChanged += lang => OnCacheDataInvalidated();
            _events.OnRotated += OnOrientationChanged;
            // Orientation changes are handed to the events service's Rotated, not directly to
            // OnOrientationChanged, which listens on OnRotated above.
            _orientation.OnOrientationChanged += _events.Rotated;
            _events.OnBiometrySettingsChanged += OnBiometrySettingsChanged;
            _events.OnServerMaintenance += OnServerMaintenanceAsync;
            _events.OnUnhandledHttpError += OnUnhandledHttpError;
            _events.OnLoyaltyChanged += OnLoyaltyChanged;

            PageAppearing += OnPageAppearing;
        }

        protected override Microsoft.Maui.Controls.Window CreateWindow(IActivationState activationState)
        {
            // The first window always starts on LoadingPage; later navigation replaces this
            // window's Page instead of creating new windows.
            return new Microsoft.Maui.Controls.Window(LoadCustomNavigationPage(new LoadingPage()));
        }

        protected override void OnSleep()
        {
            _exceptions.Handle(() => _events.Sleep());
        }

        protected override void OnResume()
        {
            _exceptions.Handle(async () =>
            {
                _events.Resume();

                await _verifyBiometrySettingsChanged.ExecuteAsync(CancellationToken.None);
                // A store whose program changed while the app was away raises LoyaltyChanged, which
                // starts the app again from LoadingPage (OnLoyaltyChanged).
                await _verifyLoyaltyChanged.ExecuteAsync(CancellationToken.None);

                // On iOS, appearing logic is invoked again for the visible page, either the
                // current page of a root NavigationPage or a root CustomContentPage.
                if (Microsoft.Maui.Devices.DeviceInfo.Platform == Microsoft.Maui.Devices.DevicePlatform.iOS)
                {
                    if (Current.Windows.FirstOrDefault()?.Page is NavigationPage navigationPage)
                    {
                        (navigationPage.CurrentPage as CustomContentPage)?.InvokeOnAppearing();
                    }
                    else if (Current.Windows.FirstOrDefault()?.Page is CustomContentPage customContentPage)
                    {
                        customContentPage?.InvokeOnAppearing();
                    }
                }
            });
        }

        /// <summary>
        /// This is async void because it is an event handler, and any failure is routed through
        /// _exceptions.HandleAsync.
        /// </summary>
        private static async void OnPageAppearing(object sender, Microsoft.Maui.Controls.Page page)
        {
            await _exceptions.HandleAsync(async () =>
            {
                if (_firstTimeForInstance)
                {
                    _firstTimeForInstance = false;
                    await _verifyBiometrySettingsChanged.ExecuteAsync(CancellationToken.None);
                }
            });
        }

        protected override void OnAppLinkRequestReceived(Uri uri)
        {
            _exceptions.Handle(() =>
            {
                // The base handler runs before the link is stored for later use.
                base.OnAppLinkRequestReceived(uri);

                _deepLinkCache.SetCurrentAppLink(uri);
            });
        }

        /// <summary>
        /// Any change in biometry settings ends the session and returns to LoadingPage.
        /// </summary>
        protected static async void OnBiometrySettingsChanged()
        {
            await _exceptions.HandleAsync(async () =>
            {
                await SignOutAsync();
            });
        }

        protected static async Task OnServerMaintenanceAsync()
        {
            await _exceptions.HandleAsync(async () =>
            {
                await NavigateToPageAsync<MaintenancePage>();
            });
        }

        protected static async Task OnLoyaltyChanged()
        {
            await _exceptions.HandleAsync(async () =>
            {
                await NavigateToPageAsync<LoadingPage>();
            });
        }

        protected static async Task OnUnhandledHttpError(UnhandledHttpErrorException ex)
        {
            await _exceptions.HandleAsync(async () =>
            {
                // The error is reported only when the maintenance check returns false.
                if (!await _checkServerMaintenance.ExecuteAsync())
                {
                    await _reportingErrorService.ReportAsync(ex);
                }
            });
        }

        /// <summary>
        /// The caller attributes fill in the caller's source path and member name at compile time,
        /// and these appear in the exception message.
        /// </summary>
        public static async Task AssertValidUserAsync(
            [CallerFilePath] string callerFileName = "",
            [CallerMemberName] string callerMemberName = "")
        {
            if (_userCache.User is not null)
                return;

            // Calls Debugger.Break, then moves the app to LoadingPage before throwing, so the
            // caller stops after the UI has been reset.
            Debugger.Break();
            await NavigateToPageAsync<LoadingPage>();

            throw new InvalidOperationException(
                $"Can't use `{callerFileName}.{callerMemberName}` with a null user");
        }

        protected async Task OnNetworkErrorUnhandled(RetryableException exception)
        {
            await _exceptions.HandleAsync(async () =>
            {
                await _threadService.InvokeOnMainThreadAsync(async () =>
                {
                    var masterPage = Current.Windows.FirstOrDefault()?.Page;
                });
            });
        }

        /// <summary>
        /// The main-thread work is not awaited, so this handler returns before the alert and the
        /// sign-out have happened.
        /// </summary>
        protected void OnSessionExpired(SessionExpiredException exception)
        {
            _threadService.InvokeOnMainThreadAsync(async () =>
            {
                await _reportingErrorService.ReportAsync(exception);

                if (Current.Windows.FirstOrDefault()?.Page != null)
                {
                    // The alert is awaited, so the sign-out below happens only after the message
                    // is dismissed; with no root page, the alert is skipped.
                    await Current.Windows.FirstOrDefault()?.Page.DisplayAlert(string.Empty, GenericTextResource.Error_SessionExpired_Message, GenericTextResource.Ok);
                }
                await SignOutAsync();
            });
        }

        /// <summary>
        /// The work is synchronous and the method returns a completed task; only the first
        /// FullScreenCardPage in the root stack is removed.
        /// </summary>
        private Task OnCacheDataInvalidated()
        {
            _exceptions.Handle(() =>
            {
                NavigationPage navigationPage = Current.Windows.FirstOrDefault()?.Page as NavigationPage;
                var fullScreenCardPage = navigationPage.Navigation.NavigationStack
                    .OfType<FullScreenCardPage>()
                    .FirstOrDefault();
                if (fullScreenCardPage is not null)
                {
                    navigationPage.Navigation.RemovePage(fullScreenCardPage);
                }
            });

            return Task.CompletedTask;
        }

        private void OnOrientationChanged(DeviceRotation rotation)
        {
            _exceptions.Handle(() =>
            {
                var navigation = Current.Windows.FirstOrDefault()?.Page as NavigationPage;
                // The name onBarCodePage is true only when nothing holds LockFullscreenBarCode and
                // the root is a NavigationPage; with no primary card number, rotation is also
                // ignored.
                var onBarCodePage = !LockFullscreenBarCode.Any && navigation is not null;
                var hasUserCard = !string.IsNullOrWhiteSpace(_userCache.PrimaryCardNumber);
                if (!onBarCodePage || !hasUserCard)
                    return;

                // Rotation values not listed in this switch fall through and do nothing.
                switch (rotation)
                {
                    case DeviceRotation.PortraitDown:
                    case DeviceRotation.LandscapeRight:
                        _orientationThrottler.ScheduleOrReplace(async () =>
                        {
                            // The stack is searched when the throttled action runs, not when the
                            // event arrives, so it reflects the state after the delay.
                            var fullScreenBarCodeModal = navigation.Navigation.NavigationStack
                                .OfType<FullScreenCardPage>()
                                .FirstOrDefault();
                            if (fullScreenBarCodeModal is null)
                            {
                                // The page is created with the current rotation and pushed on the
                                // main thread.
                                fullScreenBarCodeModal = new FullScreenCardPage(rotation);

                                await MainThread.InvokeOnMainThreadAsync(async () =>
                                {
                                    await navigation.Navigation.PushAsync(fullScreenBarCodeModal);
                                });
                            }
                            else if (fullScreenBarCodeModal.CurrentCardRotation != rotation)
                            {
                                // An existing page that has a different rotation is turned in
                                // place instead of being pushed again.
                                await MainThread.InvokeOnMainThreadAsync(() =>
                                {
                                    fullScreenBarCodeModal.SetCardOrientation(rotation);
                                });
                            }
                        });
                        return;

                    case DeviceRotation.PortraitUp:
                    case DeviceRotation.LandscapeLeft:
                        _orientationThrottler.ScheduleOrReplace(async () =>
                        {
                            // Returning to PortraitUp or LandscapeLeft removes the fullscreen page
                            // if it is on the stack.
                            var fullScreenBarCodeModal = navigation.Navigation.NavigationStack
                                .OfType<FullScreenCardPage>()
                                .FirstOrDefault();
                            if (fullScreenBarCodeModal is not null)
                            {
                                await MainThread.InvokeOnMainThreadAsync(async () =>
                                {
                                    navigation.Navigation.RemovePage(fullScreenBarCodeModal);
                                });
                            }
                        });
                        return;

                    case DeviceRotation.FaceUpOrFaceDown:
                        // Lying flat cancels any pending scheduled action and does not change the
                        // stack.
                        _orientationThrottler.Cancel();
                        return;
                }
            });
        }

        public static async Task NavigateToPageAsync<TPage>() where TPage : Microsoft.Maui.Controls.Page, new()
        {
            await _threadService.InvokeOnMainThreadAsync(() =>
            {
                // The whole root is replaced, so the previous navigation stack is dropped rather
                // than popped.
                Current.Windows.FirstOrDefault().Page = LoadCustomNavigationPage<TPage>();
            });
        }

        public static async Task NavigateToPageAsync(Microsoft.Maui.Controls.Page page)
        {
            await _threadService.InvokeOnMainThreadAsync(() =>
            {
                Current.Windows.FirstOrDefault().Page = LoadCustomNavigationPage(page);
            });
        }

        /// <summary>
        /// Builds a new navigation page with a new instance of every page type in the stack,
        /// through its parameterless constructor: for a stack of A, B and C, a new A becomes the
        /// root and new B and C instances are pushed in that order. With an empty stack, nothing
        /// changes.
        /// </summary>
        protected static async Task RefreshNavigationPageAsync(NavigationPage navigation)
        {
            CustomNavigationPage newNavigationPage = null;
            foreach (var page in navigation.Navigation.NavigationStack)
            {
                var p = (Microsoft.Maui.Controls.Page)Activator.CreateInstance(page.GetType());
                if (navigation.Navigation.NavigationStack.First() == page)
                {
                    newNavigationPage = new CustomNavigationPage(p);
                }
                else
                {
                    await newNavigationPage.Navigation.PushAsync(p);
                }
            }

            if (newNavigationPage is not null)
            {
                Current.Windows.FirstOrDefault().Page = newNavigationPage;
            }
        }

        public static async Task SignOutAsync()
        {
            // The session is ended before any navigation, so LoadingPage starts without an active
            // session.
            await _auth.EndSessionAsync(true);

            await _threadService.InvokeOnMainThreadAsync(async () =>
            {
                await NavigateToPageAsync<LoadingPage>();
            });
        }

        private static CustomNavigationPage LoadCustomNavigationPage<TPage>()
            where TPage : Microsoft.Maui.Controls.Page, new()
        {
            // The new() constraint ensures that the Activator call in the Type overload finds a
            // parameterless constructor.
            return LoadCustomNavigationPage(typeof(TPage));
        }

        private static CustomNavigationPage LoadCustomNavigationPage(Type pageType)
        {
            // A type without a parameterless constructor makes Activator throw here.
            return LoadCustomNavigationPage((Microsoft.Maui.Controls.Page)Activator.CreateInstance(pageType));
        }

        private static CustomNavigationPage LoadCustomNavigationPage(Microsoft.Maui.Controls.Page page)
        {
            return new CustomNavigationPage(page);
        }
    }
}
