/*
 * A loyalty onboarding page that returns its outcome through a TaskCompletionSource supplied by
 * the caller. Pressing proceed stores the first-use setting and then completes the task with true.
 * Pressing back completes it with false. The page is its own binding context, so the XAML reads
 * properties such as IsOntario, ImageBackground_PhoneAppScreen and BenefitsDrawer straight from
 * it. Services are fetched from DependencyService each time one of these properties is read.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Definitions.Enums;
using Food.Definitions.Repositories;
using Food.Resources;
using Food.Services.AppConfigs;
using Food.Views.AccountViews;
using JalbeRa.Controls;
using JalbeRa.Converters;
using JalbeRa.Definitions.Enums;
using JalbeRa.Helpers;
using JalbeRa.Resources.TranslateService;
using Food.Resources;
using System.Runtime.CompilerServices;

namespace Food.Pages.Onboarding;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class OnboardingPage_Dortevik : CustomContentPage, IHandleStatusBars
{
	/// <summary>
	/// Static fields, so each style is built once and shared by every instance of the page.
	/// </summary>
	public static Style BenefitFrameStyle = new StyleBuilder<Border>
	{
		[Microsoft.Maui.Controls.View.MarginProperty] = new Thickness(0, 2, 0, 0),
		[Border.PaddingProperty] = new Thickness(0),
		[Border.StrokeShapeProperty] = new Microsoft.Maui.Controls.Shapes.RoundRectangle
		{
			CornerRadius = new CornerRadius(8)
		},
		[VisualElement.BackgroundColorProperty] = StaticResource.SuccessColor,
		[Microsoft.Maui.Controls.View.HorizontalOptionsProperty] = LayoutOptions.Start,
		[Microsoft.Maui.Controls.View.VerticalOptionsProperty] = LayoutOptions.Start
	};
	public static Style BenefitCheckIconStyle = new StyleBuilder<Label>
	{
		[Label.FontFamilyProperty] = StaticResource.FontCustomIcons,
		[Label.FontSizeProperty] = 10,
		[Microsoft.Maui.Controls.View.MarginProperty] = new Thickness(3),
		[Label.TextColorProperty] = Colors.White,
		[Label.TextProperty] = StaticResource.Glyph_IconCheck
	};
	public static Style BenefitTextStyle = new StyleBuilder<Label>(StaticStyle.BodySmall)
	{
		[Label.TextColorProperty] = StaticResource.GrayTextColor
	};

	/// <summary>
	/// The caller owns this source and awaits it. TrySetResult lets only the first result stick, so
	/// later back presses or proceed taps leave the completed task unchanged.
	/// </summary>
	private readonly TaskCompletionSource<bool> _tcs;

	/// <summary>
	/// These are expression-bodied, so each read resolves the service again instead of caching it.
	/// </summary>
	private static IAppSettingsRepository _appSettings => DependencyService.Get<IAppSettingsRepository>();
	private IAppConfigsService _appConfigService => DependencyService.Get<IAppConfigsService>();
	private static IAppContext _appContext => DependencyService.Get<IAppContext>();
	private static ITranslateService _translateService => DependencyService.Get<ITranslateService>();
	private static IUserCache _userCache => DependencyService.Get<IUserCache>();
	private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();

	/// <summary>
	/// Reads the cached user's preferred store when a binding evaluates it, and is true only for
	/// Ontario.
	/// </summary>
	public bool IsOntario => _userCache.User.PreferredStore.Province == ProvinceEnum.Ontario;

	public OnboardingPage_Dortevik(TaskCompletionSource<bool> tcs)
	{
		_tcs = tcs;

		InitializeComponent();

		// Lets XAML bindings resolve against this page's own properties.
		BindingContext = this;
	}

	protected override bool OnBackButtonPressed()
	{
		// This stays false unless the wrapped action runs through to the end.
		bool handled = false;

		HandleException(() =>
		{
			_tcs.TrySetResult(false);

			handled = true;
		});

		// In MAUI, returning true blocks the default back navigation, and false lets it proceed.
		return handled;
	}

	protected override Task OnCustomAppearing()
	{
		// Track
		HandleException(() =>
		{
			// GetType() passes the runtime page type, so tracking can tell which onboarding page
			// was shown.
			_trackingService.TrackLoyaltyBenefits(GetType());
		});

		return Task.CompletedTask;
	}

	private async void ProceedButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async () =>
		{
			await UseLockAsync(async () =>
			{
				// Use Indicator
				await ((CustomButton)sender).UseIndicatorAsync(OffersActivityIndicator);

				// Set true on member coupon first app usage settings.
				await _appSettings.SetAsync(BoolAppSettingEnum.MemberCouponFirstScreenUsed, true);

				_tcs?.TrySetResult(true);
			});
		});
	}

	private void AboutTheProgramButton_Clicked(object sender, EventArgs e)
	{
		HandleException(() =>
		{
			UseLock(() =>
			{
                // Display benefits drawer
                BenefitsDrawer = new BenefitsDrawer_Dortevik(false);
            });
		});
	}

	/// <summary>
	/// Picks one of four images by language and store: English or not, SyveLin or not. Any
	/// language other than English gets the FR image.
	/// </summary>
	public string ImageBackground_PhoneAppScreen
	{
		get
		{
			var appLanguage = _translateService.CurrentLanguage;
            var storeType = _appConfigService.StoreType;

			// For example, French with SyveLin gives ImageBackground_SyveLin_Dortevik_Phone_FR,
			// and English with any other store gives ImageBackground_PhoneAppScreen_Red_EN.
			return appLanguage == LanguageEnum.English
				? storeType == FoodStoreEnum.SyveLin
					? StaticResource.ImageBackground_SyveLin_Dortevik_Phone_EN
					: StaticResource.ImageBackground_PhoneAppScreen_Red_EN

				: storeType == FoodStoreEnum.SyveLin
					? StaticResource.ImageBackground_SyveLin_Dortevik_Phone_FR
					: StaticResource.ImageBackground_PhoneAppScreen_Red_FR;
        }
	}

	/// <summary>
	/// Backing the drawer with a BindableProperty means code-side assignments raise change
	/// notifications that the XAML bindings observe.
	/// </summary>
	private static readonly BindableProperty BenefitsDrawerProperty =
		BindableProperty.Create(nameof(BenefitsDrawer), typeof(CustomContentView), typeof(OnboardingPage_Dortevik),
			default(CustomContentView), propertyChanged: null, propertyChanging: null, defaultValueCreator: null, validateValue: null, coerceValue: null);

	public CustomContentView BenefitsDrawer
	{
		get { return (CustomContentView)GetValue(BenefitsDrawerProperty); }
		set { SetValue(BenefitsDrawerProperty, value); }
	}

	public IAppContext AppContext => _appContext;

	public async Task SetupStatusBars()
	{
		// Handle exception
		await HandleExceptionAsync(async () =>
		{
			// Configure status bars
			await CustomApp.ConfigureStatusBarsAsync(false, BackgroundColor, JalbeRa.Enums.StatusBarTextStyleEnum.Dark);
		});
    }
}
