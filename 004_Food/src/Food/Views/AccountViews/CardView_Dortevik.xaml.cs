/*
 * Displays a loyalty card and controls screen state while the card is visible. Appearing raises
 * the display to maximum brightness, sets IsVisibleiOS from the platform and a wallet availability
 * check, and records a page view. Disappearing restores the brightness, so the two hooks work as a
 * pair. Each step runs inside the base class's exception handlers.
 */
using JalbeRa.Controls;
using JalbeRa.Services;
using Food.Application.ViewModels.Account;
using Food.Definitions.Enums;
using Food.Pages;
using JalbeRa.Enums;
using Food.Application.UseCases.Wallet;
using Food.Application.Caches;
using Food.Application.Services;
using Food.Resources;

namespace Food.Views.AccountViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class CardView_Dortevik : CustomContentView, IHandleStatusBars
{
    /// <summary>
    /// These services are looked up through DependencyService on every access rather than stored
    /// once.
    /// </summary>
    private static IBrightnessService _brightness => DependencyService.Get<IBrightnessService>();

    private static IUserCache _userCache => DependencyService.Get<IUserCache>();

    public IUserCache UserCache => _userCache;

    private static IAddToWallet _addToWallet => DependencyService.Get<IAddToWallet>();

    private static ICheckWalletAvailability _checkWalletAvailability => DependencyService.Get<ICheckWalletAvailability>();

    private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();


    private static readonly BindableProperty CardProperty = BindableProperty.Create(
        nameof(Card), typeof(CardViewModel), typeof(CardView_Dortevik), null, BindingMode.TwoWay);

    public CardViewModel Card
    {
        get => (CardViewModel)GetValue(CardProperty);
        set => SetValue(CardProperty, value);
    }

    public static readonly BindableProperty IsVisibleiOSProperty = BindableProperty.Create(
        nameof(IsVisibleiOS), typeof(bool), typeof(CardView_Dortevik), false, BindingMode.TwoWay);

    public bool IsVisibleiOS
    {
        get => (bool)GetValue(IsVisibleiOSProperty);
        set => SetValue(IsVisibleiOSProperty, value);
    }

    public CardView_Dortevik() : this(null)
    {

    }

    public CardView_Dortevik(CardViewModel card = null)
    {
        // With no card supplied, a Dortevik card is built from the cached user's primary card; if
        // User is null, a null primary card is passed on.
        Card = card ?? new CardViewModel(_userCache.User?.PrimaryCard, LoyaltyProgramEnum.Dortevik, false);

        InitializeComponent();
        // Binding to this instance lets the XAML read Card and IsVisibleiOS directly.
        BindingContext = this;
    }


    protected override async Task OnCustomAppearing()
    {
        await HandleExceptionAsync(async () =>
        {
            _brightness.SetMaxBrightness();

            // The && short-circuits, so the wallet check only runs on iOS; on other platforms
            // IsVisibleiOS is set to false.
            IsVisibleiOS = DeviceInfo.Platform == DevicePlatform.iOS
                && await _checkWalletAvailability.ExecuteAsync(default(CancellationToken));

            _trackingService.TrackCardPage(GetType());
        });
    }

    protected override Task OnCustomDisappearing()
    {
        HandleException(() =>
        {
            _brightness.RestoreBrightness();

        });

        return Task.CompletedTask;
    }

    public async Task SetupStatusBars()
    {
        await HandleExceptionAsync(async () =>
        {
            // Requests a white status bar with dark text.
            await CustomApp.ConfigureStatusBarsAsync(false, StaticResource.WhiteColor, JalbeRa.Enums.StatusBarTextStyleEnum.Dark);
        });
    }

    /// <summary>
    /// The handler is async void because it is an event handler, so failures are routed through
    /// HandleExceptionAsync and not left to escape.
    /// </summary>
    private async void AddToWalletButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await _addToWallet.ExecuteAsync(_cancellationToken);
        });
    }
}
