/*
 * Code-behind for a loyalty dashboard view, where each button or shelf-item click handler pushes
 * another page. Each push runs inside UseLockAsync, which itself runs inside HandleExceptionAsync,
 * so the exception handler covers both the lock and the navigation. Most handlers push onto
 * InnerNavigation, while the favourite-store handler pushes onto Navigation and then waits for a
 * result. The view also exposes a bindable margin and configures the status bars when asked.
 */
using Food.Components;
using Food.Components.Account;
using Food.Components.Account.Card;
using Food.Pages.Stores;
using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Enums;
using Color = Microsoft.Maui.Graphics.Color;

namespace Food.Views.AccountViews;

public partial class LoyaltyDashboard_ThunderBucks : IHandleStatusBars
{
    public LoyaltyDashboard_ThunderBucks()
    {
        InitializeComponent();
    }

    /// <inheritdoc />
    public async Task SetupStatusBars()
    {
        // Status bars are configured only while this view is currently apparent; otherwise the
        // method returns a completed task without doing anything.
        if (IsCurrentlyApparent)
        {
            await CustomApp.ConfigureStatusBarsAsync(false, StaticResource.WhiteColor, StatusBarTextStyleEnum.LightContent);
        }
    }
    
    /// <summary>
    /// Backing store for RedBubbleMargin, registered with this view type as its owner so that XAML
    /// bindings can target the property.
    /// </summary>
    private static readonly BindableProperty RedBubbleMarginProperty =
        BindableProperty.Create(nameof(RedBubbleMargin), typeof(Thickness), typeof(LoyaltyDashboard_ThunderBucks));

    public Thickness RedBubbleMargin
    {
        get => (Thickness)GetValue(RedBubbleMarginProperty);
        set => SetValue(RedBubbleMarginProperty, value);
    }

    private async void OpenCardBarCodeButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // The loyalty card view built by CardView.ForLoyalty goes onto the inner
                // navigation stack.
                await InnerNavigation.PushAsync(CardView.ForLoyalty(), true);
            });
        });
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
                // Only the selection page receives this source, so the handler stays inside the
                // lock until that page completes it.
                TaskCompletionSource<bool> tcs = new TaskCompletionSource<bool>();

                await Navigation.PushAsync(new StoreSelectionPage(tcs, false, true, false));

                // If the source is never completed, this await never returns and the lock delegate
                // stays pending.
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

    private async void HowToRedeemButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Opens directly on the second tab, the rewards (where the coupons are).
                var cardView =
                    new CardView_ThunderBucks(Application.Enums.CardView_ThunderBucks_TabEnum.Rewards);
                
                await InnerNavigation.PushAsync(cardView, false);
            });
        });
    }
}
