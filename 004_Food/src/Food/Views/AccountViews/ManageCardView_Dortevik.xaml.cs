/*
 * Shows the signed-in user's loyalty cards and the actions on them. A one-way binding turns the
 * cards in the user cache into card view models for the XAML. On appearing, the view checks
 * whether the wallet button should be shown. Each button handler runs inside HandleExceptionAsync,
 * and every handler except the wallet one also runs inside UseLockAsync before it navigates, logs
 * tracking, opens the FAQ page or adds to the wallet.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Microsoft.Maui.ApplicationModel;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Devices;
using JalbeRa.Controls;
using JalbeRa.Helpers;
using Food.Pages;
using Food.Resources;
using Food.Definitions.Models.Orders;
using Food.Definitions.Models.Stores;
using Food.Definitions.Models.Account;
using Food.Definitions.Enums;
using Food.Application.ViewModels.Account;
using Food.Application.Caches;
using JalbeRa.Extensions;
using JalbeRa.Definitions.Extensions;
using JalbeRa.Services;
using Food.Application.Services;
using Food.Application.UseCases.Wallet;
using Food.Application.UseCases.Account;

namespace Food.Views.AccountViews;

public partial class ManageCardView_Dortevik : CustomContentView, IManageCardView
{
    /// <summary>
    /// Always false for this variant of IManageCardView.
    /// </summary>
    public bool ShowSection => false;

    /// <summary>
    /// Expression-bodied, so DependencyService is asked again on every access rather than the
    /// service being stored in a field.
    /// </summary>
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static IXamarijalbeRaBrowserService _browser => DependencyService.Get<IXamarijalbeRaBrowserService>();
    private static IAddToWallet _addToWallet => DependencyService.Get<IAddToWallet>();
    private static ICheckWalletAvailability _checkWalletAvailability => DependencyService.Get<ICheckWalletAvailability>();
    private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();

    public ManageCardView_Dortevik()
    {
        // Maps UserCache.User.Cards to CardViewModel instances tagged with the Rbc loyalty
        // program, passing true only for the card at index 0; for two cards the flags are true
        // then false. A null card list yields an empty list, not null.
        BindingHelper.SetBinding<ManageCardView_Dortevik, IReadOnlyList<CardModel>, List<CardViewModel>>(this, CardsProperty, x => x.UserCache.User.Cards, cards => cards?.Select(card => new CardViewModel(card, LoyaltyProgramEnum.Rbc, cards.IndexOf(card) == 0)).ToList() ?? new(0), BindingMode.OneWay);
        InitializeComponent();
        // The binding path above starts at UserCache, which only resolves because the view is its
        // own binding context.
        BindingContext = this;
    }

    protected override async Task OnCustomAppearing()
    {
        await HandleExceptionAsync(async () =>
        {
            // On any platform other than iOS, the && short-circuits, so the wallet check never
            // runs and the result stays false.
            IsVisibleiOS = DeviceInfo.Platform == DevicePlatform.iOS && 
                await _checkWalletAvailability.ExecuteAsync(default);
        });
    }

    public IUserCache UserCache => _userCache;

    private static readonly BindableProperty CardsProperty = BindableProperty.Create(nameof(Cards), typeof(IReadOnlyList<CardViewModel>), typeof(ManageCardView_Dortevik), null, BindingMode.TwoWay);
    public IReadOnlyList<CardViewModel> Cards
    {
        get => (IReadOnlyList<CardViewModel>)GetValue(CardsProperty);
        set => SetValue(CardsProperty, value);
    }

    /// <summary>
    /// Defaults to false, so the wallet button is hidden until the availability check completes.
    /// </summary>
    public static readonly BindableProperty IsVisibleiOSProperty = BindableProperty.Create(nameof(IsVisibleiOS), typeof(bool), typeof(ManageCardView_Dortevik), false, BindingMode.TwoWay);
    public bool IsVisibleiOS
    {
        get => (bool)GetValue(IsVisibleiOSProperty);
        set => SetValue(IsVisibleiOSProperty, value);
    }

    private async void DisplayCardButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Each card's button carries that card as its binding context; a sender with any
                // other context is ignored.
                if ((sender as BindableObject)?.BindingContext is CardViewModel card)
                {
                    await InnerNavigation.PushAsync(new CardView_Dortevik(card), true);
                }
            });
        });
    }

    private async void LostOrStolenCardButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                if ((sender as BindableObject)?.BindingContext is CardViewModel card)
                {
                    // The second argument tells the drawer whether this is the user's only card.
                    await InnerNavigation.PushModalAsync(new LostOrStolenCardDrawer(card, Cards.Count == 1));
                }
            });
        });
    }

    private async void AddCardButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // The tracking step is logged before navigation, so it is recorded even if the
                // push fails.
                _trackingService.TrackCardLinkStep1(GetType());
                await InnerNavigation.PushAsync(AddCardView.ForStoreLoyalty(null), true);
            });
        });
    }

    private async void VisitFAQButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // The same URL is tracked as the outbound link and then opened in the external
                // browser.
                _trackingService.TrackOutboutLink(GetType(), AccountTextResource.Faq_Url, AccountTextResource.ManageMyCard_Dortevik_FAQ);
                await _browser.OpenAsync(AccountTextResource.Faq_Url, BrowserLaunchMode.External);
            });
        });
    }

    private async void AddToWalletButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            // Unlike the other handlers, this one does not wrap the call in UseLockAsync.
            await _addToWallet.ExecuteAsync(_cancellationToken);
        });
    }
}
