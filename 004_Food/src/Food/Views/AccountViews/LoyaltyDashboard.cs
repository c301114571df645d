using Food.Application.ViewModels.Account;
using Food.Components;
using Food.Components.Account;
using Food.Components.Notifications;
using Food.Definitions.Enums;
using Food.Pages;
using Food.Resources;
using Food.Views.OffersViews;
using JalbeRa.Controls;

namespace Food.Views.AccountViews;

/// <summary>
/// The account tab of a signed-in account: its program's part on top (ProgramContent, filled by the program's
/// dashboard), then the account's shelf items (its card among them for a member) and help. An account whose program
/// has no part of its own (SansDortevik: the store's own card) shows the shelf alone.
/// </summary>
public class LoyaltyDashboard : CustomContentView
{
    private View _previousOrders;
    private Func<CancellationToken, Task<object>> _initializePreviousOrders;

    public LoyaltyDashboard(bool isMember)
    {
        this.SetValue(MasterPageOptions.NavigationBarVisibilityProperty, NavigationBarVisibilityEnum.Hidden);
        BackgroundColor = StaticResource.LightBackgroundColor;

        var content = new VerticalStackLayout { Padding = new Thickness(0, 24, 0, 0), Spacing = 16, Children = { ProgramContent } };
        content.Children.Add(new Label { Margin = new Thickness(16, 16, 16, 0), Style = StaticStyle.H2Label, Text = AccountTextResource.Settings_ManageYourAccount });
        var shelf = new VerticalStackLayout { BackgroundColor = StaticResource.WhiteColor, Spacing = -1 };
        shelf.Children.Add(Shelf(AccountTextResource.Settings_ProfileAndPreferences, AccountTextResource.Settings_ProfileAndPreferences_Description,
            StaticResource.Glyph_IconAccount, () => InnerNavigation.PushAsync(new ProfileAndPreferences(), true)));
        if (isMember)
            shelf.Children.Add(new ManageCardShelfItem());
        shelf.Children.Add(new StoreShelfItem());
        shelf.Children.Add(Shelf(AccountTextResource.Settings_AccountSettings, AccountTextResource.Settings_AccountSettings_Description,
            StaticResource.Glyph_IconSettings, () => InnerNavigation.PushAsync(new AppSettingsView(), false)));
        shelf.Children.Add(Shelf(AccountTextResource.Settings_Legal, AccountTextResource.Settings_Legal_Description,
            StaticResource.Glyph_IconInfo, () => InnerNavigation.PushAsync(new LegalMentions(), false)));
        content.Children.Add(shelf);
        content.Children.Add(new NeedHelpButton { Margin = new Thickness(16, 32) });

        Content = new Grid { new CustomScrollView { Content = content }, new NotificationContainer() };
    }

    /// <summary>The program's part of the dashboard, above the account's shelf.</summary>
    protected VerticalStackLayout ProgramContent { get; } = new() { Spacing = 16 };

    /// <summary>Each action runs under the view's lock, so a second tap waits instead of opening it twice.</summary>
    protected View Button(string text, Style style, Func<Task> action)
    {
        var button = new CustomButton { Margin = new Thickness(16, 0), Style = style, Text = text };
        button.Clicked += async (_, _) => await HandleExceptionAsync(() => UseLockAsync(action));
        return button;
    }

    /// <summary>
    /// The account's previous orders, those of the dashboard's view model that <paramref name="initialize"/> makes on
    /// each appearing (its use case reloads them first), each opening its details; hidden while there are none.
    /// </summary>
    protected View PreviousOrders(Func<CancellationToken, Task<object>> initialize)
    {
        var list = new VerticalStackLayout { BackgroundColor = StaticResource.WhiteColor, Spacing = -1 };
        list.SetBinding(BindableLayout.ItemsSourceProperty, nameof(LoyaltyDashboardAirMilesViewModel.PreviousOrders));
        BindableLayout.SetItemTemplate(list, new DataTemplate(() =>
        {
            var order = new Order();
            order.SetBinding(Order.VmProperty, ".");
            return order;
        }));

        _previousOrders = new VerticalStackLayout
        {
            IsVisible = false,
            Spacing = 16,
            Children = { new Label { Margin = new Thickness(16, 16, 16, 0), Style = StaticStyle.H2Label, Text = AccountTextResource.AccountOverview_YourOrders }, list },
        };
        _previousOrders.SetBinding(IsVisibleProperty, nameof(LoyaltyDashboardAirMilesViewModel.HasPreviousOrders));
        _initializePreviousOrders = initialize;
        return _previousOrders;
    }

    protected override Task OnCustomAppearing() => _initializePreviousOrders is null
        ? Task.CompletedTask
        : HandleExceptionAsync(() => UseLoadingAsync(async () =>
        {
            var vm = await _initializePreviousOrders(_cancellationToken);
            await UseMainThreadAsync(() => _previousOrders.BindingContext = vm);
        }));

    private View Shelf(string title, string subtitle, string glyph, Func<Task> action)
    {
        var item = new ShelfItem
        {
            Title = title,
            Subtitle = subtitle,
            Icon = new Label { FontFamily = StaticResource.FontCustomIcons, FontSize = 24, HorizontalOptions = LayoutOptions.Center, Text = glyph, TextColor = StaticResource.WhiteColor, VerticalOptions = LayoutOptions.Center },
        };
        item.Clicked += async (_, _) => await HandleExceptionAsync(() => UseLockAsync(action));
        return item;
    }
}
