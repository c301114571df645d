/*
 * A bottom drawer that deactivates a loyalty card and then rebuilds the app root on the Account
 * tab. The constructor checks the user cache to see whether the card is primary, picks description
 * text by whether it is the last card, and sets the deactivate button's style. Deactivation
 * reports whether the card was the last one, and that result decides whether the card-management
 * view is pushed.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.UseCases.Account;
using Food.Application.ViewModels.Account;
using Food.Components;
using Food.Definitions.Enums;
using Food.Pages;
using Food.Resources;
using JalbeRa.Controls;

namespace Food.Views.AccountViews;

public partial class LostOrStolenCardDrawer : BottomDrawer
{
    /// <summary>
    /// Resolved through DependencyService on every access rather than being stored.
    /// </summary>
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();

    private static IDeactivateDortevikCard _deactivateDortevikCard => DependencyService.Get<IDeactivateDortevikCard>();

    private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();

    public LostOrStolenCardDrawer(CardViewModel card, bool wasLastCard)
    {
        Card = card;
        IsPrimaryCard = Card.Number == _userCache.PrimaryCardNumber;

        DeactivateCardDescription =
            wasLastCard
                ? AccountTextResource.ManageMyCard_Dortevik_DeactivateCard_Description_LastCard
                : AccountTextResource.ManageMyCard_Dortevik_DeactivateCard_Description;

        InitializeComponent();

        // A non-primary card gets the enabled style. A primary card follows the confirm checkbox's
        // current state.
        SetDeactivateButton(IsPrimaryCard && PrimaryCardConfirm.IsChecked || !IsPrimaryCard);
    }

    public CardViewModel Card { get; }

    public bool IsPrimaryCard { get; }

    public string DeactivateCardDescription { get; }

    /// <summary>
    /// A primary card is always reported as stolen. Other cards follow the lost-or-stolen radio
    /// button.
    /// </summary>
    private bool IsStolen => IsPrimaryCard || LostOrStolenRadioButton.IsChecked;

    private async void DeactivateCardButton_Clicked(object sender, EventArgs e) =>
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                bool wasLastCard = await _deactivateDortevikCard.ExecuteAsync(
                                        Card.Number,
                                        IsStolen);

                _trackingService.TrackCardDisable(GetType(), IsStolen);

                MasterPage master = new MasterPage();

                await master.SwitchToTabAsync(NavigationStackEnum.Account, false);

                // If other cards remain, the program-specific manage-card view is pushed above the
                // Account tab without animation, so the user returns to card management.
                if (!wasLastCard)
                {
                    await master.PushAsync(
                        ManageCardView.ForStoreLoyalty(), false);
                }

                await App.NavigateToPageAsync(master);

                // The drawer closes only after the new root page has been shown.
                await CloseAsync();
            });
        });

    private Task PrimaryCardConfirm_Changed(ValroliaCheckbox arg)
    {
        HandleException(() =>
        {
            // The state is read from the control itself, and the checkbox argument is unused.
            SetDeactivateButton(PrimaryCardConfirm.IsChecked);
        });

        return Task.CompletedTask;
    }

    private void SetDeactivateButton(bool isEnable)
    {
        HandleException(() =>
        {
            DeactivateCardButton.Style = isEnable
                ? StaticStyle.MediumPrimaryButtonLight
                : StaticStyle.MediumPrimaryButtonDisable;
        });
    }
}
