/*
 * Presents an onboarding screen and reports its outcome through the TaskCompletionSource handed to
 * the constructor. The proceed button stores that the introduction program was read and confirmed,
 * then completes the source with true. The back button completes it with false. The page is its
 * own binding context, so the XAML reads its properties, styles and the BenefitsDrawer bindable
 * property directly, and the about button fills that property with a new drawer. Each user action
 * runs inside HandleException or HandleExceptionAsync, and the button handlers also go through
 * UseLock or UseLockAsync.
 */
using Food.Application.Services;
using Food.Definitions.Enums;
using Food.Definitions.Repositories;
using Food.Services.AppConfigs;
using Microsoft.Maui.Controls.Shapes;
using JalbeRa.Controls;
using JalbeRa.Definitions.Enums;
using JalbeRa.Helpers;
using JalbeRa.Resources.TranslateService;
using Food.Views.AccountViews;
using Food.Resources;

namespace Food.Pages.Onboarding;

public partial class OnboardingPage_SansDortevik : CustomContentPage, IHandleStatusBars
{
    /// <summary>
    /// Shared with the caller that awaits the onboarding result. Every completion here uses
    /// TrySetResult, so a second attempt, such as back after proceed, is ignored instead of
    /// throwing.
    /// </summary>
    private readonly TaskCompletionSource<bool> _tcs;
    #region Propriétés

    /// <summary>
    /// These expression-bodied properties call DependencyService.Get on every access rather than
    /// caching the instance.
    /// </summary>
    private static IAppSettingsRepository _appSettings => DependencyService.Get<IAppSettingsRepository>();
    private IAppConfigsService _appConfigService => DependencyService.Get<IAppConfigsService>();
    private static IAppContext _appContext => DependencyService.Get<IAppContext>();
    private static ITranslateService _translateService => DependencyService.Get<ITranslateService>();
    private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();

    public IAppContext AppContext => _appContext;

    public string ImageBackground_PhoneAppScreen
    {
        get
        {
            // Only English selects the EN image; every other language falls back to the FR image.
            return _translateService.CurrentLanguage switch
            {
                LanguageEnum.English => StaticResource.ImageBackground_PhoneAppScreen_Sm_EN,
                _ => StaticResource.ImageBackground_PhoneAppScreen_Sm_FR,
            };
        }
    }

    #endregion Propriétés
    #region Установщики стилей
    /// <summary>
    /// Static fields, so each style is built once for the type and shared by all instances of the
    /// page.
    /// </summary>
    public static Style BenefitFrameStyle = new StyleBuilder<Border>
    {
        [View.MarginProperty] = new Thickness(0, 2, 0, 0),
        [Border.PaddingProperty] = new Thickness(0),
        [Border.StrokeShapeProperty] = new RoundRectangle { CornerRadius = new CornerRadius(8) },
        [VisualElement.BackgroundColorProperty] = StaticResource.SuccessColor,
        [View.HorizontalOptionsProperty] = LayoutOptions.Start,
        [View.VerticalOptionsProperty] = LayoutOptions.Start,
    };

    public static Style BenefitCheckIconStyle = new StyleBuilder<Label>
    {
        [Label.FontFamilyProperty] = StaticResource.FontCustomIcons,
        [Label.FontSizeProperty] = 10,
        [View.MarginProperty] = new Thickness(3),
        [Label.TextColorProperty] = StaticResource.WhiteColor,
        [Label.TextProperty] = StaticResource.Glyph_IconCheck,
    };

    /// <summary>
    /// Derives from BodySmall and overrides only the text color.
    /// </summary>
    public static Style BenefitTextStyle = new StyleBuilder<Label>(StaticStyle.BodySmall)
    {
        [Label.TextColorProperty] = StaticResource.GrayTextColor,
    };

    #endregion Установщики стилей
    #region Propriétés liables

    /// <summary>
    /// The default is null, and the value stays null until the about button assigns a drawer.
    /// </summary>
    private static readonly BindableProperty BenefitsDrawerProperty =
        BindableProperty.Create(nameof(BenefitsDrawer), typeof(CustomContentView), typeof(OnboardingPage_SansDortevik), null, BindingMode.OneWay);

    public CustomContentView BenefitsDrawer
    {
        get { return (CustomContentView)GetValue(BenefitsDrawerProperty); }
        set { SetValue(BenefitsDrawerProperty, value); }
    }

    #endregion Propriétés liables

    public OnboardingPage_SansDortevik(TaskCompletionSource<bool> tcs)
    {
        _tcs = tcs;
        InitializeComponent();
        // Binding to itself is what lets the XAML reach AppContext, the background image, the
        // styles and BenefitsDrawer.
        BindingContext = this;
    }

    #region Методы

    protected override bool OnBackButtonPressed()
    {
        // Stays false unless the delegate runs to its end, so returning true, which cancels the
        // default back navigation, happens only after the result has been set to false.
        bool handled = false;
        HandleException(() =>
                       {
                           _tcs.TrySetResult(false);
                           handled = true;
                       }
           );

        return handled;
    }

    protected override Task OnCustomAppearing()
    {
        HandleException(() =>
                       {
                           // Passes the concrete page type so the tracking event identifies this
                           // page.
                           _trackingService.TrackLoyaltyBenefits(GetType());
                       }
           );

        return Task.CompletedTask;
    }

    public async Task SetupStatusBars()
    {
        await HandleExceptionAsync(async () =>
                                  {
                                      // Uses the page's own background color with dark status bar
                                      // text.
                                      await CustomApp.ConfigureStatusBarsAsync(false, this.BackgroundColor, JalbeRa.Enums.StatusBarTextStyleEnum.Dark);
                                  }
            );
    }

    #endregion Методы
    #region Обработчики событий

    private async void ProceedButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
            {
                await this.UseLockAsync(async () =>
                {
                    await ((CustomButton)sender).UseIndicatorAsync(OffersActivityIndicator);
                    await _appSettings.SetAsync(BoolAppSettingEnum.IsIntroductionProgramReadAndConfirmed, true);
                    // The setting is saved before the task completes, so whoever awaits the result
                    // sees the flag already stored.
                    _tcs?.TrySetResult(true);
                });
            }
            );
    }

    private void AboutTheProgramButton_Clicked(object sender, EventArgs e)
    {
        HandleException(() =>
            {
                this.UseLock(() => {
                    // Each click creates a new drawer instance that replaces whatever the property
                    // held.
                    BenefitsDrawer = new BenefitsDrawer_Dortevik(false);
                });
            }
        );
    }


    #endregion  Обработчики событий

}
