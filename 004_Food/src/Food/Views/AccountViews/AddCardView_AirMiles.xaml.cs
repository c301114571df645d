/*
 * Drives a multi-step card-linking form. A card number is typed or scanned, then checked by the
 * validation use case. Known rejections send the form back to the Welcome step with a message, and
 * a result asking for an address check moves it to the user-details step with the card's address
 * prefilled. On that step, typing in the first address line feeds an address-completion list. A
 * shared flag keeps programmatic field updates from starting new searches. The back button walks
 * the Step value down one step at a time until Welcome.
 */
using Food.Application.Caches;
using Food.Application.Enums;
using Food.Application.UseCases.Account;
using Food.Application.ViewModels.Account.ManageCard;
using Food.Components;
using Food.Definitions.Exceptions;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.CanadaPost;
using Food.Definitions.Models.Cards;
using Food.Definitions.Models.Tracking;
using Food.Definitions.Repositories;
using Food.Pages;
using Food.Pages.Account;
using Food.Resources.Helpers;
using Food.Views.WebViews;
using Microsoft.Extensions.Primitives;
using Microsoft.Maui.ApplicationModel;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;
using JalbeRa.Definitions.Services;
using JalbeRa.Extensions;
using JalbeRa.Helpers;
using ZXing.Net.Maui;

namespace Food.Views.AccountViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class AddCardView_AirMiles : CustomContentView
{
    /// <summary>
    /// These service properties have expression bodies, so DependencyService is queried on every
    /// access. The null-forgiving operator means a missing service shows up only as a
    /// NullReferenceException at the call site.
    /// </summary>
    private static JalbeRa.Services.IAndroidWindowSetSoftInputMode _softInputMode => DependencyService.Get<JalbeRa.Services.IAndroidWindowSetSoftInputMode>();
    private static ILinkLegacyCardToAccount _linkLegacyCardToAccount => DependencyService.Get<ILinkLegacyCardToAccount>()!;
    private static IRefreshAirMilesBalance _refreshAirMilesBalance => DependencyService.Get<IRefreshAirMilesBalance>()!;
    private static IValidateCard _validateCard => DependencyService.Get<IValidateCard>()!;
    private static IUserCache _userCache => DependencyService.Get<IUserCache>()!;
    private static IAppSettingsRepository _appSettings => DependencyService.Get<IAppSettingsRepository>()!;
    /// <summary>
    /// Records how the card number was last entered: "scan" when a scanned code is accepted,
    /// "manuelle" after any text change in the number entry.
    /// </summary>
    private string? _cardNumberInputMethodUsed;
    /// <summary>
    /// When false, back presses are consumed without changing the step.
    /// </summary>
    private bool _canGoBack = true;
    private readonly TaskCompletionSource<bool>? _tcs;
    /// <summary>
    /// Starts false, so address text changes trigger no search until WithoutAddressCompletion has
    /// run once; after that it stays true except while such a call is running.
    /// </summary>
    private bool _addressCompletionEnabled = false;
    public EventHandler<int>? StepChanged;


    public AddCardView_AirMiles(TaskCompletionSource<bool>? tcs = null)
    {
        _tcs = tcs;
        InitializeComponent();
    }

    /// <summary>
    /// Records the step-one page view each time the view appears; any exception goes through
    /// HandleException.
    /// </summary>
    protected override Task OnCustomAppearing()
    {
        HandleException(() =>
        {
            _trackingService?.Track(new PageViewTrackingModel(GetType(), "app/loyalty/card-link-step1", "Loyalty"));
        });
        return Task.CompletedTask;
    }

    /// <summary>
    /// Returning true tells the caller the press was handled. While IsLockInUse is true or
    /// _canGoBack is false, the press is swallowed. Above Welcome, the step drops by one. At
    /// Welcome it returns false, so the caller's default back behaviour runs. The error message is
    /// cleared in every case.
    /// </summary>
    public override bool OnBackButtonPressed()
    {
        bool handled = false;
        HandleException(() =>
        {
            Vm.ValidationErrorMessage = null;
            if (IsLockInUse || !_canGoBack)
            {
                handled = true;
            }
            else
            {
                if (Step > AddAirMilesCardStepEnum.Welcome)
                {
                    // Moves to the enum member whose underlying value is one lower.
                    Step -= 1;
                    handled = true;
                }
            }                           
        });
        return handled;
    }
    


    /// <summary>
    /// Backed by a bindable property, so XAML bindings can follow the current step.
    /// </summary>
    public AddAirMilesCardStepEnum Step
    {
        get => (AddAirMilesCardStepEnum)GetValue(StepProperty);
        set => SetValue(StepProperty, value);
    }

    public WebViewView OptinWebView
    {
        get => (WebViewView)GetValue(OptinWebViewProperty);
        set => SetValue(OptinWebViewProperty, value);
    }

    public AddCardViewModel_AirMiles Vm
    {
        get => (AddCardViewModel_AirMiles)GetValue(VmProperty);
        set => SetValue(VmProperty, value);
    }

    /// <summary>
    /// Runs validation inside the exception handler and the lock, with the activity indicator shown
    /// while TryMoveToNextStepAsync is pending.
    /// </summary>
    async void SubmitCardNumberButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                await CardSubmitActivityIndicator.IsVisibleFor(TryMoveToNextStepAsync);
            });
        });
    }

    /// <summary>
    /// Three known exceptions each set the message, reset Step to Welcome, track an error action
    /// and return. Any other exception propagates to the caller's HandleExceptionAsync. After a
    /// successful call the error is cleared. A null result leaves the step unchanged, and only an
    /// AccountAddressCheck next step advances the form.
    /// </summary>
    private async Task TryMoveToNextStepAsync()
    {        
        CardValidationResponseModel? validation;
        try
        {
            validation = await _validateCard.ExecuteAsync(Vm.CleanedCardNumber, default);
        }        
        catch(AccountAlreadyHasCardException ex)
        {
            Vm.ValidationErrorMessage = ex.Message;
            Step = AddAirMilesCardStepEnum.Welcome;
            _trackingService?.Track(new ActionTrackingModel(GetType(), "error_message", "error_description", "card linking | Account already has a card."));
            return; 
        }
        catch (CardAlreadyLinkedToAnotherAccountException ex)
        {
            Vm.ValidationErrorMessage = ex.Message;
            Step = AddAirMilesCardStepEnum.Welcome;
            _trackingService?.Track(new ActionTrackingModel(GetType(), "error_message", "error_description", "card linking | Card number is already associated to another account."));
            return;
        }
        catch (InvalidCardException ex)
        {
            Vm.ValidationErrorMessage = ex.Message;
            Step = AddAirMilesCardStepEnum.Welcome;
            _trackingService?.Track(new ActionTrackingModel(GetType(), "error_message", "error_description", "card linking | Card number is invalid."));
            return;
        }
        Vm.ValidationErrorMessage = null;
        if (validation is null)
        {
            return;
        }
        if (validation.NextStep == Definitions.Enums.CardValidationStepEnum.AccountAddressCheck)
        {
            _trackingService?.Track(new PageViewTrackingModel(GetType(), "app/loyalty/card-link-step2", "Loyalty"));
            Step = AddAirMilesCardStepEnum.FillOutUserDetails;
            _trackingService?.Track(new PageViewTrackingModel(GetType(), "app/loyalty/card-link-step2", "Loyalty"));
            // Prefilling with completion suppressed keeps the AddressLine1 update from starting an
            // address search through AddressLine1Entry_TextChanged.
            WithoutAddressCompletion(() =>
            {
                Vm.Prefill(validation.CardAddress, null);
            });
        }
    }

    async void ConfirmButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                await LinkButton_Clicked(sender, e);
            });
        });
    }
    
    /// <summary>
    /// Pushes the scanner only when camera permission is granted; otherwise it shows the
    /// permission-required page modally.
    /// </summary>
    async void ScanCardButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                if (await PermissionHelper<Permissions.Camera>.IsPermissionGrantedAsync())
                {
                    ScanCardCodeBarView scanView = new ScanCardCodeBarView();
                    // Runs for each scanned code. Only values matching CardFormatRegex are copied
                    // and marked handled; other values leave WasHandled false.
                    scanView.CodeScanned += (CancellableEvent<BarcodeResult> result) =>
                    {
                        UseLock(() =>
                        {
                            if (CardFormatRegex.IsMatch(result.Value.Value))
                            {
                                // A 12-character value is trimmed to its first 11 characters
                                // (Substring(0, 11)); any other matching value is used whole.
                                if(result.Value.Value.Length == 12)
                                {
                                    Vm.CardNumber = result.Value.Value.Substring(0, result.Value.Value.Length - 1);
                                }
                                else
                                {
                                    Vm.CardNumber = result.Value.Value;
                                }
                                _cardNumberInputMethodUsed = "scan";
                                result.WasHandled = true;
                            }
                        });
                        return Task.CompletedTask;
                    };
                    await HandlePushViewAsync(scanView, true);
                }
                else
                {
                    await Navigation.PushModalAsync(new Food.Pages.CameraPermissionRequiredPage());
                }
            });
        });
    }

    /// <summary>
    /// Any change to the number entry marks the input method as manual.
    /// </summary>
    private void NumberEntry_TextChanged(object sender, TextChangedEventArgs e)
    {
        HandleException(() =>
        {
            _cardNumberInputMethodUsed = "manuelle";
        });
    }
    /// <summary>
    /// Scrolls the form to its end, with animation, inside the exception handler and lock.
    /// </summary>
    async void ScrollToBottomButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                await ScrollView.ScrollToBottomAsync(true);
            });
        });
    }  
    /// <summary>
    /// Flips the newsletter choice on each tap.
    /// </summary>
    void SubscribeToNewsletter_Clicked(object sender, EventArgs e)
    {
        HandleException(() =>
        {
            UseLock(() =>
            {
                Vm.SubscribeToNewsletter = !Vm.SubscribeToNewsletter;
            });
        });
    }
    /// <summary>
    /// Searches with the new text only while completion is enabled and the user-details step is
    /// showing.
    /// </summary>
    async void AddressLine1Entry_TextChanged(object sender, TextChangedEventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            if (_addressCompletionEnabled && Step == AddAirMilesCardStepEnum.FillOutUserDetails)
            {
                await AddressCompletion.SearchAsync(e.NewTextValue);
            }
        });
    }
    /// <summary>
    /// Closes the suggestion list whenever the first address line loses focus.
    /// </summary>
    async void AddressLine1Entry_Unfocused(object sender, FocusEventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await AddressCompletion.CloseAsync();
        });
    }
    /// <summary>
    /// Copies all five address fields while completion is suppressed, cancels any running search,
    /// hides the list and unfocuses the entry without validation. The entry is focused again only
    /// after WithoutAddressCompletion has turned completion back on.
    /// </summary>
    protected async void AddressCompletion_AddressSelected(CardAddressModel address)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                WithoutAddressCompletion(() =>
                {
                    Vm.AddressLine1 = address.Line1;
                    Vm.AddressLine2 = address.Line2;
                    Vm.City = address.City;
                    Vm.Province = address.Province;
                    Vm.PostalCode = address.PostalCode;
                    AddressCompletion.CancelCurrentSearch();
                    AddressCompletion.IsVisible = false;
                    AddressLine1Entry.UnfocusWithoutValidation();
                });
                await Task.CompletedTask;
                AddressLine1Entry.Entry.Focus();
            });
        });
    }
    /// <summary>
    /// Pushes the view onto InnerNavigation when there is one; otherwise wraps it in a new
    /// AddCardPage on the page's navigation stack.
    /// </summary>
    private async Task HandlePushViewAsync(CustomContentView view, bool animated = false)
    {
        await HandleExceptionAsync(async () =>
        {
            if (InnerNavigation != null)
            {
                await InnerNavigation.PushAsync(view, animated);
            }
            else
            {
                await Navigation.PushAsync(new AddCardPage(view));
            }
        });
    }       
    /// <summary>
    /// Places the cursor at the position the refinement suggestion supplies.
    /// </summary>
    protected void AddressCompletion_RefinedSearch(CanadaPostRefinedSearchSuggestion refinement)
    {
        HandleException(() =>
        {
            AddressLine1Entry.Entry.CursorPosition = refinement.CursorPosition;
        });
    }
    /// <summary>
    /// Writes the suggestion's display text into the first address line without starting another
    /// search, then focuses the entry.
    /// </summary>
    protected void AddressCompletion_DisplayTextChanged(string addressDisplayText)
    {
        HandleException(() =>
        {
            WithoutAddressCompletion(() =>
            {
                Vm.AddressLine1 = addressDisplayText;
                AddressLine1Entry.Entry.Focus();
            });
        });
    }
    /// <summary>
    /// Places the list just below the entry: the entry's vertical offset relative to Step2 plus its
    /// height. For example, an offset of 240 and a height of 50 give a TranslationY of 290.
    /// </summary>
    protected Task AddressCompletion_BeforeOpen()
    {
        HandleException(() =>
        {
             var translationY = AddressLine1Entry.GetAbsoluteOffset(Step2).Item2;
            AddressCompletion.TranslationY = translationY + AddressLine1Entry.Height;
        });       
        return Task.CompletedTask;
    }

    /// <summary>
    /// When the list opens on the details step, scrolls the form so the address entry sits at the
    /// top.
    /// </summary>
    protected async void AddressCompletion_Opened()
    {
        await HandleExceptionAsync(async () =>
        {
            if (_addressCompletionEnabled && Step == AddAirMilesCardStepEnum.FillOutUserDetails)
            {
                await ScrollView.ScrollToAsync(AddressLine1Entry, ScrollToPosition.Start, true);
            }
        });
    }

    /// <summary>
    /// The finally block re-enables completion even if the action throws. It always sets the flag
    /// to true rather than restoring the earlier value, so any call also lifts the initial disabled
    /// state.
    /// </summary>
    private void WithoutAddressCompletion(Action action)
    {
        try
        {
            _addressCompletionEnabled = false;
            action();
        }
        finally
        {
            _addressCompletionEnabled = true;
        }
    }
}
