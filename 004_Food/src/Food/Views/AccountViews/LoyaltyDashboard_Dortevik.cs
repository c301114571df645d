using Food.Definitions.Models.Tracking;
using Food.Resources;
using Food.Services;

namespace Food.Views.AccountViews;

/// <summary>
/// The account tab of a Dortevik account: a member sees his points and manages his cards; the others are invited to
/// join the program (its benefits, a new card, or the card they have linked). Both then manage their account and find
/// help.
/// </summary>
public class LoyaltyDashboard_Dortevik : LoyaltyDashboard
{
    private static IWebViewService _webViewService => DependencyService.Get<IWebViewService>();

    public LoyaltyDashboard_Dortevik(bool isMember) : base(isMember)
    {
        if (isMember)
        {
            ProgramContent.Children.Add(new LoyaltyDashboard_PointsHeader_Dortevik { Margin = new Thickness(16, 0) });
            return;
        }

        ProgramContent.Children.Add(new Label { Margin = new Thickness(16, 0), Style = StaticStyle.H2Label, Text = AccountTextResource.AccountOverview_JoinDortevikProgram });
        ProgramContent.Children.Add(Button(AccountTextResource.AccountOverview_DiscoverBenefits, StaticStyle.InlineLinkDarkButton,
            () => InnerNavigation.PushModalAsync(new BenefitsDrawer_Dortevik(false))));
        ProgramContent.Children.Add(Button(AccountTextResource.AccountOverview_CreateDortevikCard, StaticStyle.MediumPrimaryButtonLight,
            async () => await InnerNavigation.PushAsync(await _webViewService.GetCardRegistrationWebViewAsync(), true)));
        ProgramContent.Children.Add(Button(AccountTextResource.AccountOverview_ExistingCardLinkIt, StaticStyle.MediumSecondaryButtonLight, () =>
        {
            _trackingService?.Track(new ActionTrackingModel(GetType(), "card_link_intent", "step", "1/2"));
            return InnerNavigation.PushAsync(AddCardView.ForStoreLoyalty(), true);
        }));
    }
}
