/*
 * Runs the "next" step of linking a loyalty card to the signed-in account. It validates the form,
 * calls the link use case with the card number, postal code, address and newsletter choice, then
 * stores a setting and sends tracking events. On success it either completes a waiting `_tcs` or
 * opens a new `MasterPage` on a chosen tab. Known use-case exceptions become either form-level or
 * field-level messages. `_canGoBack` is cleared while linking runs and set back to true on every
 * failure inside the try.
 */
using Food.Application.Caches;
using Food.Application.Enums;
using Food.Application.UseCases.Account;
using Food.Application.ViewModels.Account.ManageCard;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Pages;
using Food.Resources;
using Food.Services;
using JalbeRa.Controls;
using System;

namespace Food.Views.AccountViews
{
    public partial class AddCardView_ThunderBucks : CustomContentView
    {
        /// <summary>
        /// Async void because it is an event handler; the whole body runs inside
        /// `HandleExceptionAsync` and then `UseLockAsync`, and the button's activity indicator is
        /// tied to the same span.
        /// </summary>
        async void EntryNextButton_Clicked(object sender, EventArgs e)
        {
            await HandleExceptionAsync(async () =>
            {
                await UseLockAsync(async () =>
                {
                    // The `await using` disposes the indicator handle when the block exits,
                    // including the early return after failed validation and the rethrow in the
                    // last catch.
                    await using (var handle = await ((CustomButton)sender).UseIndicatorAsync(CardLinkActivityIndicator))
                    {
                        // Clears field errors left by an earlier attempt so they do not stay
                        // visible after a retry.
                        AddressLine1Entry.AdditionalErrorMessage = null;

                        PostalCodeEntry.AdditionalErrorMessage = null;

                        var valid = await ((AddCardViewModel_Dortevik)Vm).ValidateAsync();

                        if (!valid)
                        {
                            // Only a postal code error gets a scroll target; if other fields are
                            // invalid, `element` stays null and the method just returns.
                            var element = ((AddCardViewModel_Dortevik)Vm).PostalCodeValidation.HasErrors ? (Microsoft.Maui.Controls.Element)PostalCodeEntry : null;

                            if (element != null)
                            {
                                await ScrollView.ScrollToAsync(element, Microsoft.Maui.Controls.ScrollToPosition.Start, true);
                            }

                            return;
                        }

                        try
                        {
                            // Back navigation is blocked while the link call runs. On success it
                            // stays false, because the view then completes `_tcs` or navigates
                            // away.
                            _canGoBack = false;

                            await _linkLegacyCardToAccount.ExecuteAsync(
                                ((AddCardViewModel_Dortevik)Vm).CleanedCardNumber,
                                ((AddCardViewModel_Dortevik)Vm).PostalCode,
                                ((AddCardViewModel_Dortevik)Vm).ToCardAddress(),
                                ((AddCardViewModel_Dortevik)Vm).SubscribeToNewsletter);

                            // Reached only after the link call returned without throwing, so the
                            // setting is never stored for a failed link.
                            await _appSettings.SetAsync(BoolAppSettingEnum.THUNDERBUCKS_INTRODUCED, true);

                            _trackingService?.Track(new Definitions.Models.Tracking.ActionTrackingModel(GetType(), "card_link", "method", _cardNumberInputMethodUsed));

                            // The newsletter event is sent only when the user opted in.
                            if (((AddCardViewModel_Dortevik)Vm).SubscribeToNewsletter)
                            {
                                _trackingService?.Track(new Definitions.Models.Tracking.ActionTrackingModel(GetType(), "newsletter_subscribe", new System.Collections.Generic.Dictionary<String, object>()
                                {
                                    { "newsletter_name", "grocer.example" },
                                    { "origin", "card link" }
                                }));
                            }

                            // When a caller is awaiting `_tcs`, completing it with true hands
                            // control back instead of navigating. `TrySetResult` does not throw if
                            // the task is already completed.
                            if (_tcs != null)
                            {
                                _tcs.TrySetResult(true);
                            }
                            else
                            {
                                var page = new MasterPage();

                                // The tab is switched before the page is shown.
                                await page.SwitchToTabAsync(NavigationStackEnum.TruffleHog_1, true);

                                await App.NavigateToPageAsync(page);
                            }
                        }
                        catch (AccountAlreadyHasCardException ex)
                        {
                            ((AddCardViewModel_Dortevik)Vm).ValidationErrorMessage = ex.Message;

                            _canGoBack = true;

                            // Card-level errors go back to the CARD_LINK step, with the message
                            // placed on the view model's form-level `ValidationErrorMessage`.
                            Step = AddThunderBucksCardStepEnum.CARD_LINK;

                            _trackingService?.Track(new Definitions.Models.Tracking.ActionTrackingModel(GetType(), "error_message", "error_description", "card linking | Account already has a card."));
                        }
                        catch (CardAlreadyLinkedToAnotherAccountException ex)
                        {
                            ((AddCardViewModel_Dortevik)Vm).ValidationErrorMessage = ex.Message;

                            _canGoBack = true;

                            Step = AddThunderBucksCardStepEnum.CARD_LINK;

                            _trackingService?.Track(new Definitions.Models.Tracking.ActionTrackingModel(GetType(), "error_message", "error_description", "card linking | Card number is already associated to another account."));
                        }
                        catch (InvalidCardException ex)
                        {
                            ((AddCardViewModel_Dortevik)Vm).ValidationErrorMessage = ex.Message;

                            _canGoBack = true;

                            Step = AddThunderBucksCardStepEnum.CARD_LINK;

                            _trackingService?.Track(new Definitions.Models.Tracking.ActionTrackingModel(GetType(), "error_message", "error_description", "card linking | Card is invalid."));
                        }
                        catch (AddressRequiredException ex)
                        {
                            // Address and postal code errors attach to their own field and scroll
                            // it into view, without changing `Step`.
                            AddressLine1Entry.AdditionalErrorMessage = ex.Message;

                            await ScrollView.ScrollToAsync(AddressLine1Entry, Microsoft.Maui.Controls.ScrollToPosition.Start, true);

                            _canGoBack = true;
                        }
                        catch (PostalCodeDoesNotMatchCardException ex)
                        {
                            PostalCodeEntry.AdditionalErrorMessage = ex.Message;

                            await ScrollView.ScrollToAsync(PostalCodeEntry, Microsoft.Maui.Controls.ScrollToPosition.Start, true);

                            _canGoBack = true;
                        }
                        catch (Exception)
                        {
                            // Any other exception re-enables back navigation and is rethrown
                            // unchanged to the outer handler.
                            _canGoBack = true;

                            throw;
                        }
                    }
                });
            });
        }
    }
}
