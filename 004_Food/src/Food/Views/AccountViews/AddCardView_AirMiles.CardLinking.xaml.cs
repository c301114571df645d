/*
 * Runs the final link step of adding an Air Miles card. It validates the form, links the card and
 * postal code to the account, refreshes the balance, marks the card as active in app settings and
 * sends tracking events. On success it either completes a caller-supplied task source or navigates
 * to the Account tab. Known link failures become the view model's validation message, and some
 * send the user back to the card-number step. _canGoBack is cleared while linking and set back to
 * true on each failure path.
 */
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Runtime.ExceptionServices;
using Food.Application.Enums;
using Food.Application.Helpers;
using Food.Application.ViewModels.Account.ManageCard;
using Food.Definitions;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.Cards;
using Food.Definitions.Models.Tracking;
using Food.Pages;
using Microsoft.Maui.Controls.Internals;
using JalbeRa.Controls;

namespace Food.Views.AccountViews;

public partial class AddCardView_AirMiles : CustomContentView
{
    private async Task LinkButton_Clicked(object? sender, EventArgs? e)
    {
        // The handle is disposed asynchronously on every exit, including the early return and
        // rethrown exceptions, so the indicator stays up for both validation and linking.
        await using IndicatorHandle? normalIndicatorHandle = await ((CustomButton)sender!).UseIndicatorAsync(CardLinkActivityIndicator);

        // Failing validation returns before the try block, so no link call is made and _canGoBack
        // keeps its prior value.
        if (!await ((AddCardViewModel_Dortevik)Vm).ValidateAsync(false, true))
        {
            // Only postal code errors scroll the page; other validation errors just return.
            if (((AddCardViewModel_Dortevik)Vm).PostalCodeValidation.HasErrors)
            {
                Element? elementToScrollTo = PostalCodeEntry;

                await ScrollView.ScrollToAsync(elementToScrollTo, ScrollToPosition.MakeVisible, true);
            }

            return;
        }

        try
        {
            // Back navigation is blocked during the remote calls. It stays false on success
            // because the view is either left or handed back to the caller.
            _canGoBack = false;

            // Link loyalty card to the user account.
            await _linkLegacyCardToAccount.ExecuteAsync(((AddCardViewModel_Dortevik)Vm).CleanedCardNumber,
                ((AddCardViewModel_Dortevik)Vm).PostalCode,
                ((AddCardViewModel_Dortevik)Vm).ToCardAddress(),
                ((AddCardViewModel_Dortevik)Vm).SubscribeToNewsletter);

            // Refresh Air Miles balance.
            await _refreshAirMilesBalance.ExecuteAsync();

            // Flag the 'has card' layout as active, if it's not already.
            await _appSettings.SetAsync(BoolAppSettingEnum.IsAirMilesCardActive, true);

            // Track card linking.
            _trackingService?.Track(new ActionTrackingModel(GetType(),
                "card_link",
                "method",
                _cardNumberInputMethodUsed));

            // Track newsletter subscribing.
            if (((AddCardViewModel_Dortevik)Vm).SubscribeToNewsletter)
            {
                // Subscribing produces two tracking events, one for each newsletter name, both
                // with the same origin.
                _trackingService?.Track(new ActionTrackingModel(GetType(),
                    "newsletter_subscribe",
                    new Dictionary<string, object>
                    {
                        { "newsletter_name", "air miles" },
                        { "origin", "card link" }
                    }));

                _trackingService?.Track(new ActionTrackingModel(GetType(),
                    "newsletter_subscribe",
                    new Dictionary<string, object>
                    {
                        { "newsletter_name", "grocer.example" },
                        { "origin", "card link" }
                    }));
            }

            // When a task completion source exists, the result goes to whoever is awaiting it
            // instead of navigating. TrySetResult does not throw if the source was already
            // completed.
            if (_tcs is not null)
            {
                _tcs.TrySetResult(true);
                return;
            }

            // A new master page is built, switched to the Account tab with its stack cleared, and
            // then navigated to.
            MasterPage masterPage = new();

            // Switch to Account tab and clear stack.
            await masterPage.SwitchToTabAsync(NavigationStackEnum.Account, true);

            await App.NavigateToPageAsync(masterPage);
        }
        catch (PostalCodeDoesNotMatchCardException caughtException)
        {
            ((AddCardViewModel_Dortevik)Vm).ValidationErrorMessage = caughtException.Message;
            // A postal code mismatch leaves the step unchanged, so the user can correct the postal
            // code in place.
            _canGoBack = true;

            _trackingService?.Track(new ActionTrackingModel(GetType(),
                "error_message",
                "error_description",
                "card linking | Postal code does not match that of the loyalty card."));
        }
        catch (AccountAlreadyHasCardException caughtException)
        {
            ((AddCardViewModel_Dortevik)Vm).ValidationErrorMessage = caughtException.Message;
            
            _canGoBack = true;

            // These card-related failures return to the card-number step so a different card can
            // be entered.
            Step = AddAirMilesCardStepEnum.CardNumber;

            _trackingService?.Track(new ActionTrackingModel(GetType(),
                "error_message",
                "error_description",
                "card linking | Account already has a card."));
        }
        catch (CardAlreadyLinkedToAnotherAccountException caughtException)
        {
            ((AddCardViewModel_Dortevik)Vm).ValidationErrorMessage = caughtException.Message;
            
            _canGoBack = true;

            Step = AddAirMilesCardStepEnum.CardNumber;

            _trackingService?.Track(new ActionTrackingModel(GetType(),
                "error_message",
                "error_description",
                "card linking | Card number is already associated to another account."));
        }
        catch (InvalidCardException caughtException)
        {
            ((AddCardViewModel_Dortevik)Vm).ValidationErrorMessage = caughtException.Message;
            
            _canGoBack = true;

            Step = AddAirMilesCardStepEnum.CardNumber;

            _trackingService?.Track(new ActionTrackingModel(GetType(),
                "error_message",
                "error_description",
                "card linking | Card is invalid."));
        }
        catch (AddressRequiredException caughtException)
        {
            ((AddCardViewModel_Dortevik)Vm).ValidationErrorMessage = caughtException.Message;

            // A missing address produces no tracking event. It only shows the message and scrolls
            // to the first address line.
            _canGoBack = true;

            await ScrollView.ScrollToAsync(AddressLine1Entry, ScrollToPosition.MakeVisible, true);
        }
        catch (Exception)
        {
            _canGoBack = true;

            // The bare throw keeps the original stack trace after back navigation has been
            // re-enabled.
            throw;
        }
    }

    /// <summary>
    /// Fills the form from a chosen address, with the view model's Prefill called through
    /// WithoutAddressCompletion. It then moves focus to the second address line and closes the
    /// completion list last.
    /// </summary>
    private async Task DoPrefillWithAddressAsync(CardAddressModel address)
    {
        WithoutAddressCompletion(() => ((AddCardViewModel_Dortevik)Vm).Prefill(address, null));

        ((VisualElement)AddressLine2Entry.Entry).Focus();

        await AddressCompletion.CloseAsync();
    }
}
