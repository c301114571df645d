/*
 * Debug page whose button simulates a network outage: a lambda that always throws
 * NetworkUnavailableException is handed to the network service's RetryIfNeededAsync, and the
 * notification container is started and stopped along with the page's appearing and disappearing.
 */
using JalbeRa.Services;
using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Definitions.Exceptions;
using Microsoft.Maui.Controls.Xaml;
namespace Food.Pages.DebugPages.FeaturePages;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class NetworkErrorsPage : CustomContentPage
{
    /// <summary>
    /// Expression-bodied, so the service is fetched from DependencyService on every read rather
    /// than stored when the page is built.
    /// </summary>
    private static INetworkService _networkService => DependencyService.Get<INetworkService>();
    
    public NetworkErrorsPage()
    {
        InitializeComponent();
        BindingContext = this;
    }
    
    protected override async Task OnCustomAppearing()
    {   
        await NotificationContainer.OnAppearing();
    }

    protected override async Task OnCustomDisappearing()
    {
        await NotificationContainer.OnDisappearing();
    }

    private async void UnavailableNetworkButton_Clicked(object sender, EventArgs e)
    {
        // The inner exception's message is the handler's name, which marks where the simulated
        // failure came from.
        await HandleExceptionAsync(() => UseLockAsync(() => _networkService.RetryIfNeededAsync(() => throw new NetworkUnavailableException(new Exception(nameof(UnavailableNetworkButton_Clicked)), true), _cancellationToken)));
    }
}
