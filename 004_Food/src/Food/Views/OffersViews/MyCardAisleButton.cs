using Food.Application.Caches;
using Food.Components.Account.Card;
using Food.Pages;
using Food.Resources;
using Food.Views.AccountViews;

namespace Food.Views.OffersViews;

/// <summary>
/// The "My card" aisle button of the offers headers; each loyalty program's variant brings its own picture. A
/// member gets the card, a signed-in user who is not one the add-card view, anybody else the sign-in page.
/// </summary>
public class MyCardAisleButton : AisleButton
{
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();

    public MyCardAisleButton()
    {
        Text = OffersTextResource.AisleButton_MyCard;
    }

    protected override async Task HandleClickAsync()
    {
        if (_userCache.User?.IsMember == true)
            await InnerNavigation.PushAsync(CardView.ForLoyalty(), true);
        else if (_userCache.IsUserLoggedIn)
            await InnerNavigation.PushAsync(AddCardView.ForStoreLoyalty(), true);
        else
            await Navigation.PushAsync(new LoadingPage(true));
    }
}
