/*
 * A debug page that lets a tester pick one backend call and an HTTP status, then registers that
 * failure with the HTTP error-simulation service. The pickers write the choices into bindable
 * properties. The confirm handler first clears the coupon and order data, forces a cart reload and
 * drops the cached ads. It then maps the chosen call to a route key and registers the error. A
 * separate switch arms or disarms a 401 on the web-session key, independent of the pickers.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using Food.Application.Caches;
using Food.Application.Services;
using Food.Gateway.APIClient.Gateways;
using Food.Resources;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;

namespace Food.Pages.DebugPages.EnvironmentPages;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class SimulationHttpPage : CustomContentPage
{
    /// <summary>
    /// Each of these properties calls DependencyService.Get on every read. The caches and orders
    /// service are dereferenced directly, while the simulation mode is only ever called through ?.
    /// </summary>
    private static ICouponCache _couponCache => DependencyService.Get<ICouponCache>();
    private static ICartCache _cartCache => DependencyService.Get<ICartCache>();
    private static IAdsCache _adsCache => DependencyService.Get<IAdsCache>();

    private static IOrdersService _ordersService => DependencyService.Get<IOrdersService>();

    /// <summary>
    /// Every call on this service uses ?., so the page's actions do nothing to it when no
    /// implementation is registered.
    /// </summary>
    private static IHttpErrorSimulationMode _httpErrorSimulationMode => DependencyService.Get<IHttpErrorSimulationMode>();

    public SimulationHttpPage()
    {
        InitializeComponent();
        // Binding to itself lets the XAML bind directly to ErrorOptions, CallOptions and the
        // bindable properties below.
        BindingContext = this;
    }

    /// <summary>
    /// A new list is built on each read. "null (503)" and "Autre" do not parse as integers, so
    /// confirming with either sends code 0.
    /// </summary>
    public IReadOnlyList<string> ErrorOptions =>
    [
        "400",
        "401",
        "403",
        "500",
        "null (503)",
        "Autre",
    ];

    /// <summary>
    /// Each entry must equal a case label in ConfirmButton_Clicked; a string with no matching case
    /// falls to default, which clears the simulation.
    /// </summary>
    public IReadOnlyList<string> CallOptions =>
    [
        "ClipCoupon",
        "CheckVersion",
        "Webview",
        "WebSession",
        "GetCoupons",
        "GetPersonalizedFlyersAsync",
        "GetAdsAsync",
        "GetOrderHistoryAsync",
        "GetCartAsync",
    ];

    /// <summary>
    /// The default equals the first call option, so confirming without touching the picker targets
    /// ClipCoupon.
    /// </summary>
    private static readonly BindableProperty SelectedCallProperty =
        BindableProperty.Create(nameof(SelectedCall), typeof(string), typeof(SimulationHttpPage), "ClipCoupon");

    public string SelectedCall
    {
        get => (string)GetValue(SelectedCallProperty);
        set => SetValue(SelectedCallProperty, value);
    }

    /// <summary>
    /// The default "400" parses directly to code 400 on confirm.
    /// </summary>
    private static readonly BindableProperty SelectedErrorProperty =
        BindableProperty.Create(nameof(SelectedError), typeof(string), typeof(SimulationHttpPage), "400");

    public string SelectedError
    {
        get => (string)GetValue(SelectedErrorProperty);
        set => SetValue(SelectedErrorProperty, value);
    }

    /// <summary>
    /// Set false at the start of Clear and Confirm, and true only after Confirm has registered an
    /// error.
    /// </summary>
    public static readonly BindableProperty ErrorGestionReadyProperty =
        BindableProperty.Create(nameof(ErrorGestionReady), typeof(bool), typeof(SimulationHttpPage), false);

    public bool ErrorGestionReady
    {
        get => (bool)GetValue(ErrorGestionReadyProperty);
        set => SetValue(ErrorGestionReadyProperty, value);
    }

    /// <summary>
    /// Set only by the error picker, and true exactly when "401" is chosen.
    /// </summary>
    public static readonly BindableProperty Is404ErrorProperty =
        BindableProperty.Create(nameof(Is404Error), typeof(bool), typeof(SimulationHttpPage), false);

    public bool Is404Error
    {
        get => (bool)GetValue(Is404ErrorProperty);
        set => SetValue(Is404ErrorProperty, value);
    }

    public static readonly BindableProperty Error401SwitchProperty =
        BindableProperty.Create(nameof(Error401Switch), typeof(bool), typeof(SimulationHttpPage), false);

    public bool Error401Switch
    {
        get => (bool)GetValue(Error401SwitchProperty);
        set => SetValue(Error401SwitchProperty, value);
    }

    protected override Task OnCustomAppearing()
    {
        return base.OnCustomAppearing();
    }

    private async void ClearButton_Clicked(object sender, EventArgs e)
    {
        ErrorGestionReady = false;
        _httpErrorSimulationMode?.Clear();
    }

    private async void ConfirmButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Lowered first, so if a cache clear throws, the flag stays false rather than
                // showing a stale ready state.
                ErrorGestionReady = false;

                await _couponCache.ClearAsync();
                await _ordersService.ClearOrdersAsync();
                _cartCache.IsForceReload = true;
                _adsCache.Ads = null;

                // For example, "500" gives 500, while "null (503)" fails TryParse and gives 0.
                var parsedHttpCode = int.TryParse(SelectedError, out var code) ? code : 0;

                // Each case passes a route key plus a message naming the affected client method.
                switch (SelectedCall)
                {
                    case "ClipCoupon":
                        _httpErrorSimulationMode?.SimulateErrorForMethod("clip", parsedHttpCode, "Erreur ClipCouponAsync");
                        break;
                    case "CheckVersion":
                        _httpErrorSimulationMode?.SimulateErrorForMethod("version", parsedHttpCode, "Erreur GetLatestVersionAsync");
                        break;
                    case "Webview":
                        _httpErrorSimulationMode?.SimulateErrorForMethod("pages", parsedHttpCode, "Erreur GetPagesAsync");
                        break;
                    case "WebSession":
                        _httpErrorSimulationMode?.SimulateErrorForMethod("web-session", parsedHttpCode, "Erreur LoadAuthenticatedSessionIdAsync");
                        break;
                    case "GetCoupons":
                        _httpErrorSimulationMode?.SimulateErrorForMethod("coupons", parsedHttpCode, "Erreur GetCouponsAsync");
                        break;
                    case "GetPersonalizedFlyersAsync":
                        _httpErrorSimulationMode?.SimulateErrorForMethod("flyer", parsedHttpCode, "Erreur GetPersonalizedFlyersAsync");
                        break;
                    case "GetAdsAsync":
                        _httpErrorSimulationMode?.SimulateErrorForMethod("announcements", parsedHttpCode, "Erreur GetAdsAsync");
                        break;
                    case "GetOrderHistoryAsync":
                        _httpErrorSimulationMode?.SimulateErrorForMethod("orders", parsedHttpCode, "Erreur GetOrderHistoryAsync");
                        break;
                    case "GetCartAsync":
                        _httpErrorSimulationMode?.SimulateErrorForMethod("carts", parsedHttpCode, "Erreur GetCartAsync");
                        break;
                    // A selection with no matching case removes all simulated errors instead of
                    // registering one.
                    default:
                        _httpErrorSimulationMode?.Clear();
                        break;
                }

                ErrorGestionReady = true;
            });
        });
    }

    private void ErrorPicker_SelectedIndexChanged(object sender, EventArgs e)
    {
        if (sender is Picker picker)
        {
            SelectedError = picker.SelectedItem as string;
            // For example, choosing "401" sets Is404Error true, and any other option sets it
            // false.
            Is404Error = SelectedError == "401";
        }
    }

    private void CallPicker_SelectedIndexChanged(object sender, EventArgs e)
    {
        if (sender is Picker picker)
        {
            SelectedCall = picker.SelectedItem as string;
        }
    }

    private void Error401Switch_Toggled(object sender, ToggledEventArgs e)
    {
        Error401Switch = e.Value;

        if (Error401Switch)
        {
            // This uses the same "web-session" key as the WebSession call option, so this switch
            // and a confirmed WebSession error act on the same entry.
            _httpErrorSimulationMode?.SimulateErrorForMethod("web-session", 401, "Erreur RefreshToken");
        }
        else
        {
            _httpErrorSimulationMode?.ClearMethodError("web-session");
        }
    }
}
