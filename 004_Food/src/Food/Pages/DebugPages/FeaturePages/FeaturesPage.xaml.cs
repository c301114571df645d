/*
 * Provides a debug page whose buttons open other screens: a generic navigation button builds the
 * page type it names, and each web-view button asks a web-view service for a ready view and shows
 * it inside a new WebViewPage. Every click handler has the same shape: the work runs inside
 * UseLockAsync, and that whole locked call is passed to HandleExceptionAsync, both inherited from
 * CustomContentPage. The handlers are async void, as event handlers must be, so the awaited
 * wrapper is where their outcome is dealt with. The page itself holds no state besides the
 * XAML-built controls.
 */
namespace Food.Pages.DebugPages.FeaturePages;

using System;
using Food.Components;
using Food.Resources;
using Food.Services;
using Food.Views.WebViews;
using Microsoft.Maui.Controls;
using JalbeRa.Controls;

public partial class FeaturesPage
    : CustomContentPage
{
    /// <summary>
    /// Expression-bodied, so each access calls DependencyService.Get again rather than storing a
    /// service instance on the page; being static, it does not depend on any page instance.
    /// </summary>
    private static IWebViewService _webviews => DependencyService.Get<IWebViewService>();

    public FeaturesPage
    ()
    {
        // Must run before anything touches the XAML-declared controls, because it creates them and
        // wires the Clicked handlers below.
        this.InitializeComponent();
        // Makes XAML bindings on this page resolve against the page's own members.
        this.BindingContext = this;
    }

    /// <summary>
    /// Shared Clicked handler for buttons that carry their destination type, so adding a debug
    /// screen needs only a new button with a TargetPageType and no new handler.
    /// </summary>
    private async void FeaturesNavigationButton_Clicked
    (object sender, EventArgs e)
    {
        // The lock call is nested inside the exception wrapper, so whatever the locked block
        // throws reaches HandleExceptionAsync instead of escaping the async void handler.
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // If the sender is another control, or its TargetPageType is null, the click does
                // nothing. Activator.CreateInstance needs a public parameterless constructor on
                // the target type, and the cast throws if that type is not a Page; either failure
                // surfaces through HandleExceptionAsync.
                if (sender is DesignSystemNavigationButton button && button.TargetPageType is { } targetPageType)
                {
                    // Navigate to the corresponding page.
                    await Navigation.PushAsync((Page)Activator.CreateInstance(targetPageType)!);
                }
            });
        });
    }

    /// <summary>
    /// Each web-view handler below awaits a view from the service first and only then pushes a
    /// page, so if fetching the view throws, no page is pushed.
    /// </summary>
    private async void WebviewNavigationButton_AccountAddress_Clicked
    (object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Navigate to the corresponding page.
                WebViewView view = await _webviews.GetAccountAddressWebViewAsync();
                // The fetched view is handed to a fresh WebViewPage on each click; nothing is
                // reused between clicks.
                await Navigation.PushAsync(new WebViewPage(view));
            });
        });
    }

    /// <summary>
    /// Same sequence as the handler above, but asks the service for a different view.
    /// </summary>
    private async void WebviewNavigationButton_AccountSettings_Clicked
    (object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Navigate to the corresponding page.
                WebViewView view = await _webviews.GetAccountSettingsWebViewAsync();
                await Navigation.PushAsync(new WebViewPage(view));
            });
        });
    }

    private async void WebviewNavigationButton_CardRegistration_Clicked
    (object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Navigate to the corresponding page.
                WebViewView view = await _webviews.GetCardRegistrationWebViewAsync();
                await Navigation.PushAsync(new WebViewPage(view));
            });
        });
    }

    /// <summary>
    /// Same fetch-then-push sequence, with the checkout view.
    /// </summary>
    private async void WebviewNavigationButton_Checkout_Clicked
    (object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Navigate to the corresponding page.
                WebViewView view = await _webviews.GetCheckoutWebViewAsync();
                await Navigation.PushAsync(new WebViewPage(view));
            });
        });
    }

    private async void WebviewNavigationButton_Cart_Clicked
    (object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Navigate to the corresponding page.
                WebViewView view = await _webviews.GetCartWebViewAsync();
                await Navigation.PushAsync(new WebViewPage(view));
            });
        });
    }

    /// <summary>
    /// Same fetch-then-push sequence, with the delivery-address view.
    /// </summary>
    private async void WebviewNavigationButton_DeliveryAddress_Clicked
    (object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Navigate to the corresponding page.
                WebViewView view = await _webviews.GetDeliveryAddressWebViewAsync();
                await Navigation.PushAsync(new WebViewPage(view));
            });
        });
    }

    private async void WebviewNavigationButton_NewsletterConsent_Clicked
    (object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Navigate to the corresponding page.
                WebViewView view = await _webviews.GetNewsletterConsentWebViewAsync();
                await Navigation.PushAsync(new WebViewPage(view));
            });
        });
    }

    /// <summary>
    /// Same fetch-then-push sequence, with the modify-address view.
    /// </summary>
    private async void WebviewNavigationButton_ModifyAddress_Clicked
    (object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Navigate to the corresponding page.
                WebViewView view = await _webviews.GetModifyAddressWebViewAsync();
                await Navigation.PushAsync(new WebViewPage(view));
            });
        });
    }

    /// <summary>
    /// Unlike the parameterless handlers, this one passes an argument when fetching its view.
    /// </summary>
    private async void WebviewNavigationButton_OrderDetail_Clicked
    (object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Navigate to the corresponding page.
                WebViewView view = await _webviews.GetOrderDetailWebViewAsync("02335500");
                await Navigation.PushAsync(new WebViewPage(view));
            });
        });
    }

    private async void WebviewNavigationButton_PaymentMethod_Clicked
    (object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Navigate to the corresponding page.
                WebViewView view = await _webviews.GetPaymentMethodsWebViewAsync();
                await Navigation.PushAsync(new WebViewPage(view));
            });
        });
    }

    private async void WebviewNavigationButton_ProductCatalog_Clicked
    (object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Navigate to the corresponding page.
                WebViewView view = await _webviews.GetProductCatalogWebViewAsync();
                await Navigation.PushAsync(new WebViewPage(view));
            });
        });
    }

    /// <summary>
    /// Like the order-detail handler, this one requests its view with a fixed argument.
    /// </summary>
    private async void WebviewNavigationButton_ProductDetail_Clicked
    (object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Navigate to the corresponding page.
                WebViewView view = await _webviews.GetProductDetailWebViewAsync("4011");
                await Navigation.PushAsync(new WebViewPage(view));
            });
        });
    }

    /// <summary>
    /// Search view requested with a preset query rather than user input.
    /// </summary>
    private async void WebviewNavigationButton_ProductSearch_Clicked
    (object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Navigate to the corresponding page.
                WebViewView view = await _webviews.GetProductSearchWebViewAsync("pain");
                await Navigation.PushAsync(new WebViewPage(view));
            });
        });
    }

    /// <summary>
    /// Same fetch-then-push sequence, with the service-and-timeslot view.
    /// </summary>
    private async void WebviewNavigationButton_ServiceAndTimeslot_Clicked
    (object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Navigate to the corresponding page.
                WebViewView view = await _webviews.GetServiceAndTimeslotWebViewAsync();
                await Navigation.PushAsync(new WebViewPage(view));
            });
        });
    }

    /// <summary>
    /// Last handler, again with the same fetch-then-push shape, lock and exception wrapper as the
    /// others.
    /// </summary>
    private async void WebviewNavigationButton_UnlimitedDeliveryPass_Clicked
    (object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Navigate to the corresponding page.
                WebViewView view = await _webviews.GetUnlimitedDeliveryPassWebViewAsync();
                await Navigation.PushAsync(new WebViewPage(view));
            });
        });
    }
}
