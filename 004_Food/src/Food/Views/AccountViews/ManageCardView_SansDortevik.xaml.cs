/*
 * Shows the current user's cards as card view models and opens a detail page for a tapped card.
 * The constructor binds the cached card list into Cards. The click handler reads the card from the
 * button's binding context and pushes its page onto the inner navigation.
 */
using JalbeRa.Helpers;
using Food.Application.Caches;
using Food.Application.ViewModels.Account;
using Food.Definitions.Enums;
using Food.Definitions.Models.Account;
using Food.Pages;
using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Definitions.Extensions;

namespace Food.Views.AccountViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class ManageCardView_SansDortevik : CustomContentView, IManageCardView
{
    public ManageCardView_SansDortevik()
    {
        BindingHelper.SetBinding(this,
            CardsProperty,
            x => x.UserCache.User.Cards,
            (cards) => cards?.Select(card => new CardViewModel(card, LoyaltyProgramEnum.Pass_1, cards.IndexOf(card) == 0)).ToList() ?? []
            );
        InitializeComponent();
        // The XAML bindings resolve against this view's own properties.
        BindingContext = this;
    }
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    public IUserCache UserCache => _userCache;

    private static readonly BindableProperty CardsProperty = BindableProperty<ManageCardView_SansDortevik>.Create<IReadOnlyList<CardViewModel>?>(x => x.Cards, default);
    public IReadOnlyList<CardViewModel>? Cards { get => (IReadOnlyList<CardViewModel>?)GetValue(CardsProperty); set => SetValue(CardsProperty, value); }

    async void DisplayCardButton_Clicked(object sender, EventArgs e)
        => await HandleExceptionAsync(async () => await UseLockAsync(async () => {
            // Clicks from elements whose binding context is not a CardViewModel are ignored.
            if (sender is not BindableObject { BindingContext: CardViewModel card })
                return;
            await InnerNavigation.PushAsync(new CardView_SansDortevik(card));
        }));
}
