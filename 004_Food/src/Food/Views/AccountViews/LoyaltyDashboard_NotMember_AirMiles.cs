using Food.Application.UseCases.Account;
using Food.Definitions.Models.Tracking;
using Food.Resources;
using JalbeRa.Services;

namespace Food.Views.AccountViews;

/// <summary>
/// The account tab of an AirMiles account with no card: the invitation to collect AIR MILES (its benefits, a card
/// from the program's site, or the card the user has linked) and the account's last orders; then the account's shelf
/// and help.
/// </summary>
public class LoyaltyDashboard_NotMember_AirMiles : LoyaltyDashboard
{
    private static IInitializeLoyaltyDashboardNotMemberAirMiles _initializeLoyaltyDashboardNotMemberAirMiles => DependencyService.Get<IInitializeLoyaltyDashboardNotMemberAirMiles>();
    private static IXamarijalbeRaBrowserService _browser => DependencyService.Get<IXamarijalbeRaBrowserService>();

    public LoyaltyDashboard_NotMember_AirMiles() : base(false)
    {
        ProgramContent.Children.Add(new Label
        {
            Margin = new Thickness(16, 0),
            Style = StaticStyle.H2Label,
            Text = AccountTextResource.LoyaltyDashboard_AirMiles_JoinProgram_Part1 + AccountTextResource.LoyaltyDashboard_AirMiles_JoinProgram_Part2
                + AccountTextResource.LoyaltyDashboard_AirMiles_JoinProgram_Part3,
        });
        ProgramContent.Children.Add(Button(AccountTextResource.LoyaltyDashboard_AirMiles_DiscoverBenefits, StaticStyle.InlineLinkDarkButton,
            () => InnerNavigation.PushModalAsync(new BenefitsDrawer_AirMiles())));
        ProgramContent.Children.Add(Button(AccountTextResource.LoyaltyDashboard_AirMiles_GetCard, StaticStyle.MediumPrimaryButtonLight,
            () => _browser.OpenAsync(OffersTextResource.AirMiles_JoinAirMiles_Url, BrowserLaunchMode.External)));
        ProgramContent.Children.Add(Button(AccountTextResource.LoyaltyDashboard_AirMiles_AlreadyHaveCard, StaticStyle.MediumSecondaryButtonLight, () =>
        {
            _trackingService?.Track(new ActionTrackingModel(GetType(), "card_link_intent", "step", "1/2"));
            return InnerNavigation.PushAsync(AddCardView.ForStoreLoyalty(), true);
        }));
        ProgramContent.Children.Add(PreviousOrders(async x => await _initializeLoyaltyDashboardNotMemberAirMiles.ExecuteAsync(x)));
    }
}
