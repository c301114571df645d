/*
 * Shows the SansDortevik loyalty card page, with its XAML bound to this view and to a
 * CardViewModel. On appearing it sets screen brightness to maximum and logs a card-page tracking
 * event. On disappearing it restores brightness, so the two lifecycle hooks work as a pair. The
 * status bars are set to white with dark text.
 */
using System;
using System.Threading.Tasks;
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.ViewModels.Account;
using Food.Definitions.Enums;
using Food.Resources;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;
using JalbeRa.Services;
using JalbeRa.Enums;

namespace Food.Views.AccountViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class CardView_SansDortevik : CustomContentView, IHandleStatusBars
{
    private static readonly BindableProperty CardProperty =
        BindableProperty<CardView_SansDortevik>.Create<CardViewModel>(x => x.Card, null, null, null, null, null, BindingMode.OneWay);

    /// <summary>
    /// These are expression-bodied properties, so each access calls DependencyService.Get again
    /// instead of reusing one stored instance.
    /// </summary>
    private static IBrightnessService _brightness => DependencyService.Get<IBrightnessService>();
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();

    public CardView_SansDortevik() : this(null)
    {
       
    }

    public CardView_SansDortevik(CardViewModel card = null)
    {
        // With no card passed in, one is built from the cached user's primary card; if the user is
        // null, a null card goes to the view model.
        Card = card ?? new CardViewModel(_userCache.User?.PrimaryCard, LoyaltyProgramEnum.SansDortevik, false);
        
        InitializeComponent();
        // Binding to the view itself lets the XAML reach both Card and UserCache.
        BindingContext = this;
    }

    protected override Task OnCustomAppearing()
    {
        HandleException(() =>
        {
            _brightness.SetMaxBrightness();
            _trackingService.TrackCardPage(GetType());
        });
      
        return Task.CompletedTask;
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
        await HandleExceptionAsync(async () => await CustomApp.ConfigureStatusBarsAsync(false,
            StaticResource.WhiteColor, StatusBarTextStyleEnum.DarkContent));
    }
    
    public IUserCache UserCache => _userCache;

    public CardViewModel Card
    {
        get => (CardViewModel)GetValue(CardProperty);
        set => SetValue(CardProperty, value);
    }
}
