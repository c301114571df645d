/*
 * A content view that styles the status bars and turns taps on its shelf items and buttons into
 * page navigation, either on InnerNavigation or on the outer Navigation stack. Every handler wraps
 * its work in UseLockAsync inside HandleExceptionAsync, so each navigation runs inside the lock
 * and anything it throws reaches the exception wrapper. The bindable RedBubbleMargin value is
 * stored on the view for bindings to read or write.
 */
using Food.Components;
using Food.Components.Notifications;
using Food.Definitions.Enums;
using Food.Definitions.Models.Tracking;
using Food.Pages;
using Food.Pages.Stores;
using Food.Resources;
using Food.Services;
using Food.Views.OffersViews;
using JalbeRa.Controls;
using JalbeRa.Extensions;

namespace Food.Views.AccountViews;

public partial class LoyaltyDashboard_NotMember_ThunderBucks : CustomContentView, IHandleStatusBars
{
    #region "Binding"

    /// <summary>
    /// Backs RedBubbleMargin; bindings default to TwoWay, and the initial value is a zero
    /// Thickness.
    /// </summary>
    private static readonly BindableProperty RedBubbleMarginProperty = BindableProperty.Create(
        nameof(RedBubbleMargin),
        typeof(Thickness), typeof(LoyaltyDashboard_NotMember_ThunderBucks), default(Thickness), BindingMode.TwoWay);

    #endregion

    public LoyaltyDashboard_NotMember_ThunderBucks()
    {
        InitializeComponent();
    }

    public async Task SetupStatusBars()
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Sets a white status bar colour with the dark text style.
                await CustomApp.ConfigureStatusBarsAsync(false, StaticResource.WhiteColor, JalbeRa.Enums.StatusBarTextStyleEnum.Dark);
            });
        });
    }

    public Thickness RedBubbleMargin
    {
        get => (Thickness)GetValue(RedBubbleMarginProperty);
        set => SetValue(RedBubbleMarginProperty, value);
    }

    private async void ProfileAndPreferencesSettingsShelfItem_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                await InnerNavigation.PushAsync(new ProfileAndPreferences(), true);
            });
        });
    }

    private async void FavouriteStore_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // The store page receives this source; awaiting its task keeps the handler, and
                // the lock around it, open until that task completes, not just until the push
                // finishes.
                var tcs = new TaskCompletionSource<bool>();

                await Navigation.PushAsync(new StoreSelectionPage(tcs, false, true));
                await tcs.Task;
            });
        });
    }

    private async void AccountSettingsShelfItem_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Pushed without animation, unlike the profile and card pages.
                await InnerNavigation.PushAsync(new AppSettingsView(), false);
            });
        });
    }

    private async void LegalSettingsShelfItem_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                await InnerNavigation.PushAsync(new LegalMentions(), false);
            });
        });
    }

    private async void HaveCardButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Records step 1 of 2 of a card link flow before the card page opens; the call is
                // skipped when _trackingService is null.
                _trackingService?.Track(new ActionTrackingModel(GetType(), "card_link_intent", "step", "1/2"));
                await InnerNavigation.PushAsync(AddCardView.ForStoreLoyalty(), true);
            });
        });
    }

    private async void FindValroliaStoreButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Passes null instead of a completion source, so this handler ends as soon as the
                // push completes.
                await Navigation.PushAsync(new StoreSelectionPage(null, true, true));
            });
        });
    }

    private async void BenefitsButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Opened as a modal on InnerNavigation rather than pushed onto its stack.
                await InnerNavigation.PushModalAsync(new BenefitsDrawer_ThunderBucks());
            });
        });
    }
}
