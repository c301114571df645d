/*
 * Shows a single banner inside Container whenever the global error service reports network
 * connectivity lost or regained. The constructor subscribes to both events and disappearing
 * unsubscribes. Appearing resubscribes only when _registered says the handlers are detached, so a
 * view that appears right after construction is not subscribed twice. Each handler clears
 * Container before adding its notification, so Container holds at most one banner. Only the
 * regained banner is later hidden, through the throttler.
 */
using Food.Application.Services;
using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Definitions.Helpers;

namespace Food.Components.Notifications;

public partial class ConnectivityInfoContainer : CustomContentView
{
    /// <summary>
    /// Tracks whether both handlers are attached, guarding OnCustomAppearing against duplicate
    /// subscription.
    /// </summary>
    private bool _registered;
    /// <summary>
    /// Resolved from DependencyService on every access rather than stored in a field.
    /// </summary>
    protected static IErrorService _errorService => DependencyService.Get<IErrorService>(DependencyFetchTarget.GlobalInstance);
    /// <summary>
    /// Built with a three-second span; it receives the hide step for the regained banner.
    /// </summary>
    private Throttler _notificationThrottler = new(TimeSpan.FromSeconds(3));

    public ConnectivityInfoContainer()
    {
        InitializeComponent();

        _errorService.NetworkConnectivityLost += OnConnectivityLostAsync;
        _errorService.NetworkConnectivityRetreived += OnConnectivityRetreivedAsync;
        _registered = true;
    }

    protected override Task OnCustomAppearing()
    {
        if (!_registered)
        {
            _errorService.NetworkConnectivityLost += OnConnectivityLostAsync;
            _errorService.NetworkConnectivityRetreived += OnConnectivityRetreivedAsync;
            _registered = true;
        }

        return Task.CompletedTask;
    }

    protected override Task OnCustomDisappearing()
    {
        _errorService.NetworkConnectivityLost -= OnConnectivityLostAsync;
        _errorService.NetworkConnectivityRetreived -= OnConnectivityRetreivedAsync;
        _registered = false;

        return Task.CompletedTask;
    }

    /// <summary>
    /// An async void event handler; its work is wrapped in HandleExceptionAsync and run through
    /// UseMainThreadAsync. No hide is scheduled for this banner, so it stays until ClearErrors
    /// removes it when the next event arrives.
    /// </summary>
    protected async void OnConnectivityLostAsync() => await HandleExceptionAsync(async () => await UseMainThreadAsync(async () =>
    {
        ClearErrors();

        ConnectivityInfoNotification notification = new()
        {
            Icon = StaticResource.Icon_Error_NoConnection,
            NotificationTitle = GenericTextResource.Error_Network_Title,
            NotificationMessage = GenericTextResource.Error_Network_Message
        };

        Container.Children.Add(notification);

        await notification.ShowDialogAsync();
    }));

    protected async void OnConnectivityRetreivedAsync() => await HandleExceptionAsync(async () => await UseMainThreadAsync(async () =>
    {
        // Removes any lost-connection banner still showing, so the success banner replaces it
        // rather than stacking beneath it.
        ClearErrors();

        ConnectivityInfoNotification notification = new()
        {
            Icon = StaticResource.Icon_Success_Check,
            NotificationTitle = GenericTextResource.ConnectivityRetreived_Title,
            NotificationMessage = GenericTextResource.ConnectivityRetreived_Message
        };

        Container.Children.Add(notification);

        await notification.ShowDialogAsync();

        // Unlike the lost banner, this one is handed to the throttler for hiding instead of being
        // hidden here.
        _notificationThrottler.ScheduleOrReplace(async () =>
        {
            await notification.HideDialog();
        });
    }));


    private void ClearErrors() => HandleException(() => Container.Children.Clear());
}
