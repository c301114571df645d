/*
 * Debug page with two buttons that each open a payment demo site in an in-app WebViewPage pushed
 * onto the navigation stack; both handlers pass the identical WebViewView argument list and differ
 * only in the URL.
 */
using Food.Resources;
using Food.Views.WebViews;
using JalbeRa.Controls;
using Microsoft.Maui.Controls.Xaml;
using Food.Definitions.Models.WebViews;
namespace Food.Pages.DebugPages.FeaturePages;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class PayPage : CustomContentPage
{
    public PayPage()
    {
        InitializeComponent();
        // Binding to the page itself lets the XAML bind directly to members declared on this
        // class.
        BindingContext = this;
    }
    
    private async void OpenApplePayWebviewButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            // The null tracking link is cast so the argument carries the WebViewTrackingLinkModel
            // static type; the ! only suppresses the nullable warning, so no tracking model is
            // supplied.
            var webViewPage = new WebViewPage(new WebViewView(
                new Uri("https://developer.apple.com/apple-pay/"),
                (WebViewTrackingLinkModel)null!,
                true, 
                true,
                true,
                false,
                "", 
                true,
                false,
                false,
                true));
            // Pushing inside the HandleExceptionAsync lambda means an exception from building the
            // view or from navigation is passed to that same handler.
            await Navigation.PushAsync(webViewPage);
        });
    }

    private async void OpenGooglePayWebviewButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            var webViewPage = new WebViewPage(new WebViewView(
                new Uri("https://developers.google.com/pay/api/web/guides/resources/demos"),
                (WebViewTrackingLinkModel)null!,
                true,
                true,
                true,
                false,
                "",
                true,
                false,
                false,
                true));
            await Navigation.PushAsync(webViewPage);
        });
    }
}
