using Food.Application.UseCases.Account;
using Food.Components.Account.Card;
using Food.Resources;

namespace Food.Views.AccountViews;

/// <summary>
/// The account tab of an AirMiles member: its AIR MILES Cash rewards, the card's picture, which opens the card (its
/// barcode and balance), and the account's last orders; then the account's shelf and help.
/// </summary>
public class LoyaltyDashboard_AirMiles : LoyaltyDashboard
{
    private static IInitializeLoyaltyDashboardAirMiles _initializeLoyaltyDashboardAirMiles => DependencyService.Get<IInitializeLoyaltyDashboardAirMiles>();

    public LoyaltyDashboard_AirMiles() : base(true)
    {
        ProgramContent.Children.Add(new Label { Margin = new Thickness(16, 0), Style = StaticStyle.H2Label, Text = AccountTextResource.LoyaltyDashboard_AirMiles_AirMilesCashRewards });
        var openCard = Button(null, StaticStyle.TransparentButton, () => InnerNavigation.PushAsync(CardView.ForLoyalty(), true));
        openCard.HeightRequest = 142;
        openCard.WidthRequest = 247;
        openCard.HorizontalOptions = LayoutOptions.Start;
        ProgramContent.Children.Add(new Grid
        {
            new Image { Margin = new Thickness(16, 0), HeightRequest = 142, WidthRequest = 247, HorizontalOptions = LayoutOptions.Start, Source = StaticResource.ImageBackground_AirMiles_Card },
            openCard,
        });
        ProgramContent.Children.Add(PreviousOrders(async x => await _initializeLoyaltyDashboardAirMiles.ExecuteAsync(x)));
    }
}
