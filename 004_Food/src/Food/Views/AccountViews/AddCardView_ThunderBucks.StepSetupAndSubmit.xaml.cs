/*
 * Drives the step flow and final submission of a card-adding view. SetUpSteps hooks the
 * step-change event so the keyboard mode, address suggestions and the public StepChanged event
 * follow the current step. WithAddressAsync applies a chosen address to the view model. The submit
 * handler validates the card number, records tracking events, and advances only on success.
 */
using Food.Application.Enums;
using Food.Components;
using Food.Definitions.Models.Cards;
using Food.Definitions.Models.Tracking;
using Microsoft.Maui.Controls;
using JalbeRa.Controls;
using System;
using System.Threading.Tasks;

namespace Food.Views.AccountViews;

public partial class AddCardView_ThunderBucks : CustomContentView
{
    private void SetUpSteps()
    {
        CircleProgressIndicator progress = (CircleProgressIndicator)Resources["CircleProgressIndicator"];

        progress.ProgressColor = TryGetColor("ThemeColor");
        progress.TrackColor = TryGetColor("ThemeColor");

        // On the PersonalInfo step the window pans and address completion is enabled; every other
        // step resizes, disables completion and closes the dropdown without awaiting it, so the
        // handler itself stays synchronous.
        StepPropertyChanged += (view, oldStep, newStep) =>
        {
            HandleException(() =>
            {
                if (newStep == AddThunderBucksCardStepEnum.PersonalInfo)
                {
                    _softInputMode?.SetSoftInputModeAdjustPan();

                    view._addressCompletionEnabled = true;
                }
                else
                {
                    _softInputMode?.SetSoftInputModeAdjustResize();

                    _ = view.AddressCompletionDropdown.CloseAsync();

                    view._addressCompletionEnabled = false;
                }

                view.StepChanged?.Invoke(view, newStep);
            });
        };
    }

    private async Task WithAddressAsync(CardAddressModel address)
    {
        // Prefill runs inside WithoutAddressCompletion with null as its second argument; focus
        // then moves to the second address line before the dropdown is closed.
        WithoutAddressCompletion(() => Vm.Prefill(address, null));

        _ = AddressLine2Entry.Entry.Focus();

        await AddressCompletionDropdown.CloseAsync();
    }

    private void CardSubmitButton_Clicked(object sender, EventArgs e)
    {
        HandleException(async () => await UseLockAsync(async () =>
        {
            // await using disposes the indicator handle when the lambda ends, whether validation
            // failed, succeeded or threw.
            await using IndicatorHandle indicator = await ((CustomButton)sender).UseIndicatorAsync(CardSubmitActivityIndicator);

            _trackingService?.Track(new ActionTrackingModel(GetType(), "card_link_intent", "step", "2/2"));

            if (!await Vm.CardNumberValidation.ValidateAsync(false, true))
            {
                // A failed validation stays on the current step and only records whether the
                // number was empty or invalid.
                if (string.IsNullOrEmpty(Vm.CardNumber))
                {
                    _trackingService?.Track(new ActionTrackingModel(GetType(), "error_message", "error_description", "card linking | Card number is required."));
                }
                else
                {
                    _trackingService?.Track(new ActionTrackingModel(GetType(), "error_message", "error_description", "card linking | Card number is invalid."));
                }
            }
            else
            {
                await TryMoveToNextStepAsync();
            }
        }));
    }
}
