using Food.Components;
using Food.Components.Account;
using Food.Components.Notifications;
using Food.Definitions.Enums;
using Food.Definitions.Models.Tracking;
using Food.Pages;
using Food.Resources;
using Food.Services;
using Food.Views.OffersViews;
using JalbeRa.Controls;

namespace Food.Views.AccountViews;

/// <summary>
/// The account tab of a Dortevik account: a member sees his points and manages his cards; the others are invited to
/// join the program (its benefits, a new card, or the card they have linked). Both then manage their account and find
/// help.
/// </summary>
public class LoyaltyDashboard_Dortevik : CustomContentView
{
    private static IWebViewService _webViewService => DependencyService.Get<IWebViewService>();

    public LoyaltyDashboard_Dortevik(bool isMember)
    {
        this.SetValue(MasterPageOptions.NavigationBarVisibilityProperty, NavigationBarVisibilityEnum.Hidden);
        BackgroundColor = StaticResource.LightBackgroundColor;

        var content = new VerticalStackLayout { Padding = new Thickness(0, 24, 0, 0), Spacing = 16 };
        if (isMember)
        {
            content.Children.Add(new LoyaltyDashboard_PointsHeader_Dortevik { Margin = new Thickness(16, 0) });
        }
        else
        {
            content.Children.Add(new Label { Margin = new Thickness(16, 0), Style = StaticStyle.H2Label, Text = AccountTextResource.AccountOverview_JoinDortevikProgram });
            content.Children.Add(Button(AccountTextResource.AccountOverview_DiscoverBenefits, StaticStyle.InlineLinkDarkButton,
                () => InnerNavigation.PushModalAsync(new BenefitsDrawer_Dortevik(false))));
            content.Children.Add(Button(AccountTextResource.AccountOverview_CreateDortevikCard, StaticStyle.MediumPrimaryButtonLight,
                async () => await InnerNavigation.PushAsync(await _webViewService.GetCardRegistrationWebViewAsync(), true)));
            content.Children.Add(Button(AccountTextResource.AccountOverview_ExistingCardLinkIt, StaticStyle.MediumSecondaryButtonLight, () =>
            {
                _trackingService?.Track(new ActionTrackingModel(GetType(), "card_link_intent", "step", "1/2"));
                return InnerNavigation.PushAsync(AddCardView.ForStoreLoyalty(), true);
            }));
        }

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

    /// <summary>Each action runs under the view's lock, so a second tap waits instead of opening it twice.</summary>
    private View Button(string text, Style style, Func<Task> action)
    {
        var button = new CustomButton { Margin = new Thickness(16, 0), Style = style, Text = text };
        button.Clicked += async (_, _) => await HandleExceptionAsync(() => UseLockAsync(action));
        return button;
    }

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
