/*
 * This part of the ThunderBucks card view holds its services, control fields and shared state,
 * plus the card number step, the scanner and the address suggestions. A valid card number leads to
 * TryMoveToNextStepAsync, which asks the server and moves to Profile with the address prefilled.
 * Typing in the first address line searches for suggestions only while _addressCompletionEnabled
 * is set and the step is Profile. Choosing a suggestion writes the fields through
 * WithoutAddressCompletion so they do not start a new search. The card-link part clears _canGoBack
 * during the link request, and OnBackButtonPressed reads it.
 */
using Food.Application.Caches;
using Food.Application.Enums;
using Food.Application.UseCases.Account;
using Food.Application.ViewModels.Account.ManageCard;
using Food.Components;
using Food.Definitions.Exceptions;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.CanadaPost;
using Food.Definitions.Models.Tracking;
using Food.Definitions.Repositories;
using Food.Helpers;
using Food.Pages.Account;
using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Definitions.Extensions;
using JalbeRa.Definitions.Services;
using JalbeRa.Extensions;
using JalbeRa.Services;
using Food.Definitions.Models.Cards;
using ZXing.Net.Maui;

namespace Food.Views.AccountViews;

/// <summary>
/// The steps of linking a ThunderBucks card, as the AirMiles view has them: the card number (typed or scanned),
/// checked with the server, then the holder's details, and the link.
/// </summary>
public partial class AddCardView_ThunderBucks : CustomContentView
{
    /// <summary>
    /// Each of these services is resolved through DependencyService on every access, not once.
    /// </summary>
    private static IAndroidWindowSetSoftInputMode _softInputMode => DependencyService.Get<IAndroidWindowSetSoftInputMode>();
    private static ILinkLegacyCardToAccount _linkLegacyCardToAccount => DependencyService.Get<ILinkLegacyCardToAccount>();
    private static IValidateCard _validateCard => DependencyService.Get<IValidateCard>();
    private static IAppSettingsRepository _appSettings => DependencyService.Get<IAppSettingsRepository>();

    /// <summary>
    /// Stays null unless the constructor that takes tcs is used.
    /// </summary>
    private readonly TaskCompletionSource<bool> _tcs;
    /// <summary>
    /// Holds "scan" after an accepted scan, and is overwritten whenever the number entry's text
    /// changes; the card-link part sends it with the card_link tracking event.
    /// </summary>
    private string _cardNumberInputMethodUsed;
    /// <summary>
    /// The card-link part sets this to false while the link request runs and back to true in each
    /// of its catch blocks.
    /// </summary>
    private bool _canGoBack = true;
    /// <summary>
    /// Turned on and off by step changes and by WithoutAddressCompletion, and read before each
    /// address search.
    /// </summary>
    private bool _addressCompletionEnabled;

    private CustomFontImageSource ScanCardButtonFontImageSource;
    private CustomButton ScanCardButton;
    private ValidatedEntry CardNumberEntry;
    private CustomButton SubmitCardNumberButton;
    private ActivityIndicator CardSubmitActivityIndicator;
    private ValidatedEntry AddressLine1Entry;
    private ValidatedEntry AddressLine2Entry;
    private ValidatedEntry CityEntry;
    private ValidatedEntry PostalCodeEntry;
    private CustomPicker ProvincePicker;
    private ValidatedEntry CellPhoneEntry;
    private ValidatedEntry LandlinePhoneEntry;
    private ValroliaCheckbox InscriptionInfoLettreCheckBox;
    private CustomButton ConfirmButton;
    private ActivityIndicator CardLinkActivityIndicator;
    private CanadaPostSuggestionsDropdown AddressCompletionDropdown;
    private Grid Step3;
    private CustomScrollView ScrollView;
    private CustomButton ScrollToBottomButton;

    public EventHandler<AddThunderBucksCardStepEnum> StepChanged;

    /// <summary>
    /// Raised by OnStepChanged with the old and new step; SetUpSteps subscribes to it to adjust the
    /// keyboard mode and the suggestions.
    /// </summary>
    public event Action<AddCardView_ThunderBucks, AddThunderBucksCardStepEnum, AddThunderBucksCardStepEnum> StepPropertyChanged;

    /// <param name="tcs">Answered with true once the card is linked, when a caller waits for it.</param>
    public AddCardView_ThunderBucks(TaskCompletionSource<bool> tcs) : this() => _tcs = tcs;

    public AddThunderBucksCardStepEnum Step
    {
        get => (AddThunderBucksCardStepEnum)GetValue(StepProperty);
        set => SetValue(StepProperty, value);
    }

    public AddCardViewModel_ThunderBucks Vm
    {
        get => (AddCardViewModel_ThunderBucks)GetValue(VmProperty);
        set => SetValue(VmProperty, value);
    }

    public string TotalStepIndicator => "/2";

    private void OnStepChanged(AddThunderBucksCardStepEnum oldStep, AddThunderBucksCardStepEnum newStep) =>
        StepPropertyChanged?.Invoke(this, oldStep, newStep);

    /// <summary>
    /// Back from the details returns to the card number; a link in progress keeps the view.
    /// </summary>
    public override bool OnBackButtonPressed()
    {
        // While the lock is held or a link request runs, the back press is consumed and nothing
        // changes.
        if (IsLockInUse || !_canGoBack)
            return true;

        // A back press on any later step jumps straight to CardNumber.
        if (Step > AddThunderBucksCardStepEnum.CardNumber)
        {
            Step = AddThunderBucksCardStepEnum.CardNumber;
            return true;
        }

        // On the card number step, false leaves the back press to the host.
        return false;
    }

    /// <summary>
    /// When the key is missing or its value is not a Color, the result is
    /// StaticResource.PrimaryRedColor.
    /// </summary>
    private Color TryGetColor(string key) =>
        Microsoft.Maui.Controls.Application.Current?.Resources.TryGetValue(key, out var value) == true && value is Color color
            ? color
            : StaticResource.PrimaryRedColor;

    private void SubmitCardNumberButton_Clicked(object sender, EventArgs e) => CardSubmitButton_Clicked(sender, e);

    /// <summary>
    /// Asks the server about the card; a card it knows moves on to the holder's details, prefilled.
    /// </summary>
    private async Task TryMoveToNextStepAsync()
    {
        CardValidationResponseModel validation;
        try
        {
            // The postal code argument is passed as default, so only the card number is checked.
            validation = await _validateCard.ExecuteAsync(Vm.CleanedCardNumber, default);
        }
        catch (Exception ex) when (ex is AccountAlreadyHasCardException or CardAlreadyLinkedToAnotherAccountException or InvalidCardException)
        {
            // Only these three exceptions go back to CardNumber with a message; any other
            // exception propagates to the caller.
            Vm.ValidationErrorMessage = ex.Message;
            Step = AddThunderBucksCardStepEnum.CardNumber;
            return;
        }

        Vm.ValidationErrorMessage = null;
        // A null response clears the message but leaves the step unchanged.
        if (validation is null)
            return;

        _trackingService?.Track(new PageViewTrackingModel(GetType(), "app/loyalty/card-link-step2", "Loyalty"));
        Step = AddThunderBucksCardStepEnum.Profile;
        // Only the card address is used, with null passed for personal info, and the prefill runs
        // without address completion so it does not start a search.
        WithoutAddressCompletion(() => Vm.Prefill(validation.CardAddress, null));
    }

    private void ConfirmButton_Clicked(object sender, EventArgs e) => EntryNextButton_Clicked(sender, e);

    private async void ScanCardButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(() => UseLockAsync(async () =>
        {
            // Without camera permission, the permission page opens as a modal and no scanner is
            // shown.
            if (!await PermissionHelper<Permissions.Camera>.IsPermissionGrantedAsync())
            {
                await Navigation.PushModalAsync(new Food.Pages.CameraPermissionRequiredPage());
                return;
            }

            var scanView = new ScanCardCodeBarView();
            scanView.CodeScanned += result =>
            {
                // A scan is accepted only when it matches CardFormatRegex; otherwise WasHandled
                // stays false.
                if (Vm.CardFormatRegex.IsMatch(result.Value.Value))
                {
                    Vm.CardNumber = result.Value.Value;
                    _cardNumberInputMethodUsed = "scan";
                    result.WasHandled = true;
                }
                return Task.CompletedTask;
            };

            // The scanner goes onto InnerNavigation when there is one; otherwise it is wrapped in
            // an AddCardPage and pushed on Navigation.
            if (InnerNavigation is not null)
                await InnerNavigation.PushAsync(scanView, true);
            else
                await Navigation.PushAsync(new AddCardPage(scanView));
        }));
    }

    private void NumberEntry_TextChanged(object sender, TextChangedEventArgs e) => _cardNumberInputMethodUsed = "manuelle";

    /// <summary>
    /// Scrolling to a y equal to the content height brings the bottom of the form into view.
    /// </summary>
    private async void ScrollToBottomButton_Clicked(object sender, EventArgs e) =>
        await HandleExceptionAsync(() => UseLockAsync(() => ScrollView.ScrollToAsync(0, ScrollView.ContentSize.Height, true)));

    private async void AddressLine1Entry_TextChanged(object sender, TextChangedEventArgs e) =>
        await HandleExceptionAsync(async () =>
        {
            // Both checks are needed, so text typed on the card number step or written during a
            // prefill does not search.
            if (_addressCompletionEnabled && Step == AddThunderBucksCardStepEnum.Profile)
                await AddressCompletionDropdown.SearchAsync(e.NewTextValue);
        });

    private async void AddressLine1Entry_Unfocused(object sender, FocusEventArgs e) =>
        await HandleExceptionAsync(() => AddressCompletionDropdown.CloseAsync());

    private async void AddressCompletion_AddressSelected(CardAddressModel address) =>
        await HandleExceptionAsync(() => UseLockAsync(() => WithAddressAsync(address)));

    private void AddressCompletion_RefinedSearch(CanadaPostRefinedSearchSuggestion refinement) =>
        HandleException(() => AddressLine1Entry.Entry.CursorPosition = refinement.CursorPosition);

    /// <summary>
    /// The display text is written into AddressLine1 without triggering a new search.
    /// </summary>
    private void AddressCompletion_DisplayTextChanged(string addressDisplayText) =>
        HandleException(() => WithoutAddressCompletion(() => Vm.AddressLine1 = addressDisplayText));

    private Task AddressCompletion_BeforeOpen()
    {
        // This places the dropdown just under the first address line. For example, an entry at Y
        // 240 within Step3 that is 56 high puts the dropdown at 296.
        HandleException(() =>
            AddressCompletionDropdown.TranslationY = AddressLine1Entry.GetAbsoluteOffset(Step3).Y + AddressLine1Entry.Height);
        return Task.CompletedTask;
    }

    /// <summary>
    /// Once the dropdown is open, the first address line is scrolled to the top so the suggestions
    /// below it are in view.
    /// </summary>
    private async void AddressCompletion_Opened() =>
        await HandleExceptionAsync(() => ScrollView.ScrollToAsync(AddressLine1Entry, ScrollToPosition.Start, true));

    private void WithoutAddressCompletion(Action action)
    {
        try
        {
            // The finally block always leaves the flag true, whatever it was before, even when the
            // action throws.
            _addressCompletionEnabled = false;
            action();
        }
        finally
        {
            _addressCompletionEnabled = true;
        }
    }
}
