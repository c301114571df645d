/*
 * Manages the AirMiles add-card view: it builds the view model, switches keyboard and
 * address-completion behaviour when the step changes, and submits the card number. Submit runs
 * under a lock with a busy indicator, records a tracking event, validates the card number, then
 * either advances a step or records why validation failed.
 */
using System.Threading.Tasks;
using Food.Application.Enums;
using Food.Application.ViewModels.Account.ManageCard;
using Food.Definitions.Models.Tracking;
using Microsoft.Maui.Controls;
using JalbeRa.Controls;

namespace Food.Views.AccountViews;

public partial class AddCardView_AirMiles : CustomContentView
{
    private static AddCardViewModel_AirMiles CreateViewModel(AddCardView_AirMiles view)
    {
        // Only the cached user's store loyalty is supplied; the other six constructor arguments
        // are null.
        return new AddCardViewModel_AirMiles(null, null, null, null, _userCache.User.StoreLoyalty, null, null);
    }

    private static void OnStepChanged(
        AddCardView_AirMiles view,
        AddAirMilesCardStepEnum oldStep,
        AddAirMilesCardStepEnum newStep
    )
    {
        // The second step pans the window and enables address suggestions; every other step
        // resizes it, closes the suggestion list and disables it.
        if (newStep == AddAirMilesCardStepEnum.SecondStep)
        {
            _softInputMode?.SetSoftInputModeAdjustPan();

            view._addressCompletionEnabled = true;
        }
        else
        {
            _softInputMode?.SetSoftInputModeAdjustResize();

            view.AddressCompletion.CloseAsync();

            view._addressCompletionEnabled = false;
        }
    }

    private async Task Submit(object sender)
    {
        // The sender must be a CustomButton, or the cast throws.
        await UseLockAsync(() => Submit((CustomButton)sender));
    }

    private async Task Submit(Button button)
    {
        // Disposing the context at method exit, including on exceptions, ends the indicator.
        await using var actionContext = await button.UseIndicatorAsync(CardSubmitActivityIndicator);

        // Tracked before validation, so every submit attempt is recorded.
        _trackingService?.Track(
            new ActionTrackingModel(
                GetType(),
                "card_link_intent",
                "step",
                "2/2"
            )
        );

        var isCardNumberValid = await Vm.CardNumberValidation.ValidateAsync(false, true);

        if (isCardNumberValid)
        {
            await TryMoveToNextStepAsync();
        }
        else
        {
            // An empty card number and a wrong one are tracked with different error descriptions.
            if (string.IsNullOrEmpty(Vm.CardNumber))
            {
                _trackingService?.Track(
                    new ActionTrackingModel(
                        GetType(),
                        "error_message",
                        "error_description",
                        "card linking | Card number is required."
                    )
                );
            }
            else
            {
                _trackingService?.Track(
                    new ActionTrackingModel(
                        GetType(),
                        "error_message",
                        "error_description",
                        "card linking | Card number is invalid."
                    )
                );
            }
        }
    }
}
