/*
 * Runs app startup and the sign-in choices. On each appearance it loads the user cache and feature
 * toggles, then stops if the server-maintenance check returns true. On the instance's first
 * appearance it may run a version gate, then tries to resume a session: an authenticated one, then
 * an anonymous one for a stored preferred store, or else it shows the greeting with sign-in
 * options. The sign-up, log-in, skip and biometric handlers each run inside HandleExceptionAsync
 * and UseLockAsync, and call AuthenticationHelper.HandlePostAuthAsync when authentication
 * succeeds.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.UseCases.Account;
using Food.Application.UseCases.App;
using Food.Application.UseCases.Authentication;
using Food.Application.UseCases.Biometric;
using Food.Application.UseCases.FeatureToggles;
using Food.Application.ViewModels.Authentication;
using Food.Components.Notifications;
using Food.Definitions;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Definitions.Models.Account;
using Food.Extensions;
using Food.Helpers;
using Food.Resources;
using Food.Services.AppConfigs;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;
using JalbeRa.Converters;
using JalbeRa.Definitions.Enums;
using AuthenticationType = Food.Definitions.Enums.AuthenticationType;
using JalbeRa.Enums;
using JalbeRa.Services;
using System;
using System.Threading.Tasks;
using static Food.Resources.StaticResource;

using IAuthenticationService = Food.Services.IAuthenticationService;
using IContentProvider = Food.Services.IContentProvider;

namespace Food.Pages;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class LoadingPage : CustomContentPage, IHandleStatusBars
{
	private readonly bool _isLoginPrompt;
	/// <summary>
	/// These static properties call DependencyService.Get on every access rather than holding a
	/// stored instance.
	/// </summary>
	private static IBackgroundService _backgroundService => DependencyService.Get<IBackgroundService>(DependencyFetchTarget.GlobalInstance);
	private static IAppConfigsService _appConfigsService => DependencyService.Get<IAppConfigsService>(DependencyFetchTarget.GlobalInstance);
	private static ICheckAppVersion _checkAppVersion => DependencyService.Get<ICheckAppVersion>(DependencyFetchTarget.GlobalInstance);
	private static IUserCache _userCache => DependencyService.Get<IUserCache>(DependencyFetchTarget.GlobalInstance);
	private static IAuthenticationService _authentication => DependencyService.Get<IAuthenticationService>(DependencyFetchTarget.GlobalInstance);
	private static IUserSettingsService _userSettings => DependencyService.Get<IUserSettingsService>(DependencyFetchTarget.GlobalInstance);
	private static IContentProvider _contentProvider => DependencyService.Get<IContentProvider>(DependencyFetchTarget.GlobalInstance);
	private static ISignIn _signIn => DependencyService.Get<ISignIn>(DependencyFetchTarget.GlobalInstance);
	private static ISignUp _signUp => DependencyService.Get<ISignUp>(DependencyFetchTarget.GlobalInstance);
	private static ISetupBiometry _setupBiometry => DependencyService.Get<ISetupBiometry>(DependencyFetchTarget.GlobalInstance);
	private static IBiometricSignIn _biometricSignIn => DependencyService.Get<IBiometricSignIn>(DependencyFetchTarget.GlobalInstance);
	private static ICheckServerMaintenance _checkServerMaintenance => DependencyService.Get<ICheckServerMaintenance>(DependencyFetchTarget.GlobalInstance);
	protected static ILoadFeatureToggles _loadFeatureToggles => DependencyService.Get<ILoadFeatureToggles>(DependencyFetchTarget.GlobalInstance);
	private static IAppContext _appContext => DependencyService.Get<IAppContext>(DependencyFetchTarget.GlobalInstance);
	private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>(DependencyFetchTarget.GlobalInstance);

	public LoadingPage()
	{
		// The content provider supplies the background image, blurred image and colour, which are
		// stored in get-only properties before InitializeComponent runs.
		var content = _contentProvider.LoadingPage.GetLoadingBackground();
		ImageSource = content.imageSource;
		BlurryImageSource = content.blurryImageSource;
		LoadingBackgroundColor = content.backgroundColor;
		Vm = new LoadingViewModel();

		InitializeComponent();
		this.TrackAppStartupTime();
	}

	public IAppContext AppContext { get => _appContext;}

	/// <summary>
	/// A login prompt shows the greeting at once, skips the background, delay timer and version
	/// check, and skips anonymous resume in TryLoginUser. Its Skip button pops this page instead of
	/// starting an anonymous session.
	/// </summary>
	public LoadingPage(bool isLoginPrompt) : this()
	{
		_isLoginPrompt = isLoginPrompt;
		Vm.ShowGreeting = isLoginPrompt;
	}

	/// <summary>
	/// The default view model is replaced by the one the constructor assigns.
	/// </summary>
	private static readonly BindableProperty VmProperty = BindableProperty<LoadingPage>.Create<LoadingViewModel>(x => x.Vm, new LoadingViewModel(), null, null, null, null, BindingMode.OneWay);

	public LoadingViewModel Vm
	{
		get { return (LoadingViewModel)GetValue(VmProperty); }
		set { SetValue(VmProperty, value); }
	}

	public ContentView LogoGreeting => _contentProvider.LoadingPage.MiddleSection;

	public string ImageSource { get; }

    public string BlurryImageSource { get; }

    public Color LoadingBackgroundColor { get; }

    public static uint GreetingTransitionDuration => 500;

	public async Task SetupStatusBars()
	{
		await CustomApp.ConfigureStatusBarsAsync(false, LoadingBackgroundColor, StatusBarTextStyleEnum.Light);
	}

	protected override async Task OnCustomAppearing()
	{
		await HandleExceptionAsync(async () =>
		{
            // A tracking failure is swallowed so it cannot stop the loading sequence.
            try
            {
                _trackingService.TrackLoadingLandingPage(GetType());
            }
            catch (Exception) { }

            // Captured by the delayed continuation below, so AfterDelay is set only if loading is
            // still running after 1.5 seconds. For example, a login finishing in 0.8 s clears this
            // flag first, and AfterDelay stays unchanged.
            var stillLoading = true;

			await _userCache.LoadAsync();
			// The toggles saved on the debug page (SQLite) take effect from this start on.
			await _loadFeatureToggles.ExecuteAsync(_cancellationToken);

			// A true result returns before any login attempt, so the greeting is not shown by this
			// method.
			if (await _checkServerMaintenance.ExecuteAsync(_cancellationToken))
			{
				return;
			}

			// Later appearances of the same instance only repeat the cache, toggle and maintenance
			// steps above.
			if (_firstTimeForInstance)
			{
				try
				{
					if (!_isLoginPrompt)
					{
						_backgroundService.SetSingleColorBackground(StaticResource.WhiteColor);

						// The delay task is not awaited, so the version check and login proceed
						// without waiting for it.
						Task.Delay(TimeSpan.FromSeconds(1.5)).ContinueWith(_ =>
						{
							if (stillLoading)
							{
								Vm.AfterDelay = true;
							}
						});

						// This does not return until the version check passes.
						await CheckAppVersion();
					}

					await TryLoginUser();
					stillLoading = false;

                    _trackingService.TrackLoadingWelcomePage(GetType());
                }
                catch (Exception) 
				{
					stillLoading = false;
					Vm.ShowGreeting = true;
				  throw;	
				}
                }
                
			});
    }

	private async void SignUpButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async () =>
		{
			await UseLockAsync(async () =>
			{
				// Navigation happens only for an authenticated result, and IsNewUser tells the
				// post-auth step whether the account was just created.
				var signUpVm = await _signUp.ExecuteAsync(Vm, GetType());
				if (signUpVm.IsAuthenticated)
				{
					await AuthenticationHelper.HandlePostAuthAsync(Navigation, signUpVm.IsNewUser);
				}
			});
		});
	}

	private async void LogInButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async () =>
		{
			await UseLockAsync(async () =>
			{
				try
				{
					var loginVm = await _signIn.ExecuteAsync(Vm, GetType());
					if (loginVm.IsAuthenticated)
					{
						await AuthenticationHelper.HandlePostAuthAsync(Navigation, loginVm.IsNewUser);
					}
				}
				catch (BiometricDataNotFoundException)
				{
					await _authentication.EndSessionAsync(true);
					await DisplayAlert(string.Empty, OffersTextResource.LoadingPage_SignInPage_BiometricDataLost, GenericTextResource.Ok);
				}
			});
		});
	}

	private async void SkipButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async () =>
		{
			await UseLockAsync(async () =>
			{
                _trackingService.TrackSignUpLater(GetType());

                if (_isLoginPrompt)
				{
					await Navigation.PopAsync();
				}
				else
				{
					// AfterDelay stays true for the whole anonymous flow and is reset in finally,
					// even when a step throws.
					Vm.AfterDelay = true;
					try
					{
						if (_userCache.PreferredStoreId.HasValue)
						{
							await HandleAnonymousLogin();
						}
						else
						{
							// With no stored store, an empty user is cached as anonymous before
							// the pre-auth step. That step can decline, in which case no session
							// is requested and nothing navigates.
							await _userCache.CacheUserAsync(new(), AuthenticationType.Anonymous);

							var anonymousPermit = await AuthenticationHelper.HandlePreAnonymousAuthAsync(Navigation);
							if (anonymousPermit)
							{
								// If the cached user is null, a null store id is passed.
								anonymousPermit = await _authentication.GetAnonymousSessionAsync(preferredStoreId: _userCache.User?.PreferredStore.Id);
							}

							if (anonymousPermit)
							{
								await AuthenticationHelper.HandlePostAuthAsync(Navigation, false);
							}
						}
					}
					finally
					{
						Vm.AfterDelay = false;
					}
				}
			});
		});
	}

    private async void BiometricButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async () =>
		{
			await UseLockAsync(async () =>
			{
				var result = await _biometricSignIn.ExecuteAsync(Vm, GetType(), _cancellationToken);
				// Fallback and cancel close silently. Too many attempts and every other unlisted
				// status each show their own alert, and only success navigates on.
				switch (result)
				{
					case FingerprintAuthenticationResultStatus.Succeeded:
						await AuthenticationHelper.HandlePostAuthAsync(Navigation, false);
						break;
					case FingerprintAuthenticationResultStatus.FallbackRequested:
					case FingerprintAuthenticationResultStatus.Canceled:
						break;
                    case FingerprintAuthenticationResultStatus.TooManyAttempts:
                        await DisplayAlert(string.Empty, OffersTextResource.LoadingPage_SignInPage_BiometricTooManyAttempts, GenericTextResource.Ok);
                        break;
					default:
                        await DisplayAlert(string.Empty, OffersTextResource.LoadingPage_SignInPage_BiometricTemporaryIssue, GenericTextResource.Ok);
                        break;
                }
			});
		});
	}

	/// <summary>
	/// Chooses one of three startup paths. A logged-in user is resumed only when the server
	/// confirms the session. A stored preferred store leads to an anonymous session, except on a
	/// login prompt. Otherwise settings and biometry are prepared for a manual sign-in.
	/// </summary>
	private async Task TryLoginUser()
	{
		if (_userCache.IsUserLoggedIn)
		{
			var session = await _authentication.GetAuthenticatedSessionAsync(GetType());
			// Both conditions are required. A cached user whose status is not a session, or a
			// server session that is not authenticated, falls back to the greeting.
			if ((_userCache.User?.AuthenticationStatus).IsASession() && session.Authenticated)
			{
				await AuthenticationHelper.HandlePostAuthAsync(Navigation, false);
			}
			else
			{
				Vm.ShowGreeting = true;
			}
		}
		else if (_userCache.PreferredStoreId.HasValue && !_isLoginPrompt)
		{
			await HandleAnonymousLogin();
		}
		else
		{
			// Settings load before biometry setup, and the greeting is shown before any biometric
			// error alert so the alert appears over the sign-in options.
			await _userSettings.LoadSettingsAsync();

			await _setupBiometry.ExecuteAsync(Vm, _cancellationToken);
			Vm.ShowGreeting = true;

			if (!string.IsNullOrEmpty(Vm.BiometricErrorMessage))
			{
				await DisplayAlert(string.Empty, Vm.BiometricErrorMessage, GenericTextResource.Ok);
			}
		}
	}

	private async Task HandleAnonymousLogin()
	{
		// Each path that does not navigate shows the greeting, so the user is never left on the
		// loading state.
		if (_userCache.PreferredStoreId is not null)
		{
			if (await _authentication.GetAnonymousSessionAsync(preferredStoreId: _userCache.PreferredStoreId.Value))
			{
				// Settings load only after the anonymous session is granted, before navigating.
				await _userSettings.LoadSettingsAsync();
				await AuthenticationHelper.HandlePostAuthAsync(Navigation, false);
			}
			else
			{
				Vm.ShowGreeting = true;
			}
		}
		else
		{
			Vm.ShowGreeting = true;
		}
	}

	private async Task CheckAppVersion()
	{
		// Blocks startup until the check returns true. Each pass alerts the user, opens the store
		// URL and waits at least 10 seconds (WhenAll with the delay) before checking again.
		while (!await _checkAppVersion.ExecuteAsync(_cancellationToken))
		{
			await DisplayAlert(string.Empty, OffersTextResource.LoadingPage_Message_ApplicationOutdated, OffersTextResource.LoadingPage_Message_OpenStore);
			await Task.WhenAll(Launcher.OpenAsync(_appConfigsService.StoreURL),
				Task.Delay(TimeSpan.FromSeconds(10)));
		}
	}
}
