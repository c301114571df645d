/*
 * Lets the user switch electronic receipts on or off and save the choice. On appearing, it builds
 * the view model from the cached user's flag and disables the save button. The checkbox handler
 * re-enables the button whenever Vm.HasChanged. Both the save button and the back-button prompt
 * write through SaveChanges and then pop the inner navigation.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Application.UseCases.Account;
using Food.Application.ViewModels.Account;
using Food.Components;
using Food.Definitions.Enums;
using Food.Resources;
using Food.Services;
using Food.Views.OffersViews;
using Food.Views.WebViews;
using Microsoft.Maui.Devices;
using JalbeRa.Controls;
using JalbeRa.Definitions.Services;

namespace Food.Views.AccountViews;

public partial class ReceiptsView : CustomContentView
{
    public bool ShowSection => false;

    /// <summary>
    /// These properties resolve the service again from DependencyService on every access; nothing
    /// is stored in a field.
    /// </summary>
    private static IWebViewService _webviews => DependencyService.Get<IWebViewService>();
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    private static ISetElectronicReceiptConsent _setReceipt => DependencyService.Get<ISetElectronicReceiptConsent>();
    private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();

    public ReceiptsView()
    {
        InitializeComponent();
        BindingContext = this; // Pour les bindings XAML natifs
    }

    protected override Task OnCustomAppearing()
    {
        HandleException(() =>
        {
            UseLock(() =>
            {
                // The freshly built model below starts as unchanged, so saving starts disabled
                // until the checkbox handler sees a change.
                SaveButton.Style = StaticStyle.MediumPrimaryButtonDisable;
                _trackingService.TrackAccountReceiptPreferences(GetType());
                // With no cached user, the model starts from false (receipts off).
                Vm = new ElectronicReceiptConsentViewModel(_userCache.User?.UseElectronicReceipt ?? false);
            });
        });
        return Task.CompletedTask;
    }

    /// <summary>
    /// True with no user or any programme but Evdario; `not` binds before `or`, so only a loaded
    /// Evdario user hides the option.
    /// </summary>
    public bool IsEReceiptAvailable => _userCache.User is not { StoreLoyalty: LoyaltyProgramEnum.Evdario } or null;

    public override bool OnBackButtonPressed()
    {
        // Returning true consumes the back press while the prompt runs later on the main thread.
        // Whether the user answers yes or no, the page is then popped without animation; only yes
        // saves first.
        if (Vm.HasChanged)
        {
            // The Task is not awaited, so this method returns before the dialog is shown.
            Task.Run(async () =>
            {
                await _threadService.InvokeOnMainThreadAsync(async () =>
                {
                    if (await DisplayAlert(AccountTextResource.Ereceipt_SavePreferences,
                                           AccountTextResource.Ereceipt_SavePreferences_Confirmation,
                                           AccountTextResource.Ereceipt_SavePreferences_Confirmation_Yes,
                                           AccountTextResource.Ereceipt_SavePreferences_Confirmation_No))
                    {
                        await SaveChanges();
                    }
                    await InnerNavigation.PopAsync(false);
                });
            });
            return true;
        }

        return false;
    }

    #region Vm

    /// <summary>
    /// The default value creator provides a model before OnCustomAppearing runs, so reads such as
    /// Vm.HasChanged in OnBackButtonPressed do not meet a null.
    /// </summary>
    public static readonly BindableProperty VmProperty = BindableProperty.Create(nameof(Vm),
                                                                                 typeof(ElectronicReceiptConsentViewModel),
                                                                                 typeof(ReceiptsView),
                                                                                 defaultBindingMode: BindingMode.OneWay,
                                                                                 defaultValueCreator: _ => new ElectronicReceiptConsentViewModel(false));

    public ElectronicReceiptConsentViewModel Vm
    {
        get => (ElectronicReceiptConsentViewModel)GetValue(VmProperty);
        set => SetValue(VmProperty, value);
    }

    #endregion

    /// <summary>
    /// This is an async void event handler: its work is wrapped in HandleExceptionAsync, and the
    /// save and the animated pop run in sequence inside UseLockAsync.
    /// </summary>
    protected async void SaveButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                await SaveChanges();
                await InnerNavigation.PopAsync(true);
            });
        });
    }

    private async Task SaveChanges()
        => await HandleExceptionAsync(async () =>
        {
            // Tracking runs only after the consent call completes, and it receives the same Vm
            // that was just sent.
            await _setReceipt.ExecuteAsync(Vm);
            _trackingService.TrackEReceiptSubscribe(GetType(), Vm);
        });

    private async void IxviNiaRewardChequeAddressShelfItem_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            // The web view page is obtained asynchronously first and only then pushed, inside the
            // lock.
            await UseLockAsync(async () => await InnerNavigation.PushAsync(await _webviews.GetAccountAddressWebViewAsync(), true));
        });
    }

    private void SeeAlsoAllButton_Clicked(object sender, EventArgs e) { }

    private Task ReciptParCourrielCheckBox_Changed(ValroliaCheckbox arg)
    {
        HandleException(() =>
        {
            // The style follows Vm.HasChanged. For example, if it turns true after the checkbox
            // toggles, the button switches from disabled to light.
            SaveButton.Style = Vm.HasChanged
                                   ? StaticStyle.MediumPrimaryButtonLight
                                   : StaticStyle.MediumPrimaryButtonDisable;
        });

        return Task.CompletedTask;
    }
}
