/*
 * Hosts notification views and turns generic network errors from the error service into retry
 * dialogs. It subscribes to the service's network error event in the constructor, unsubscribes on
 * disappearing and subscribes again on appearing. For each retryable event raised while it is
 * visible, it logs the error and adds a new NetworkErrorRetryConfirmationDialog to Container. It
 * then waits for that dialog to decide the event and removes the dialog.
 */
using Food.Services;
using JalbeRa.Controls;
using JalbeRa.Definitions.Exceptions;
using JalbeRa.Definitions.Services;
using System.Threading.Tasks;

namespace Food.Components.Notifications;

public partial class NotificationContainer : CustomContentView
{
    /// <summary>
    /// Both services are looked up through DependencyService on every access rather than stored.
    /// </summary>
    protected static Food.Application.Services.IErrorService _errorService => DependencyService.Get<Food.Application.Services.IErrorService>();
    protected static Food.Application.Services.IFirebaseTrackingService _trackingService => DependencyService.Get<Food.Application.Services.IFirebaseTrackingService>();

    /// <summary>
    /// True while OnNetworkErrorAsync is subscribed; because the constructor already subscribes,
    /// the first appearance does not add a second subscription.
    /// </summary>
    private bool _registered = false;

    public NotificationContainer()
    {
        InitializeComponent();
        _errorService.GenericNetworkErrorRaised += OnNetworkErrorAsync;
        _registered = true;
    }

    #region Custom failures/actions

    protected override Task OnCustomAppearing()
    {
        if (!_registered)
        {
            _errorService.GenericNetworkErrorRaised += OnNetworkErrorAsync;
            _registered = true;
        }
        return Task.CompletedTask;
    }
    protected override Task OnCustomDisappearing()
    {
        _errorService.GenericNetworkErrorRaised -= OnNetworkErrorAsync;
        _registered = false;
        return Task.CompletedTask;
    }

    protected async Task OnNetworkErrorAsync(ICancellableEvent<RetryableException> @event) => await HandleExceptionAsync(async () =>
    {
        // Events raised while this container is not shown are left undecided here.
        if (this.IsCurrentlyApparent)
        {
            // Only this concrete event type is handled; other ICancellableEvent implementations
            // pass through untouched.
            if (@event is RetryableEvent<RetryableException> retryable)
            {
                //-> Primary log the error
                _trackingService.TrackNotificationError(this.GetType(), this.Ancestors, retryable);

                await UseMainThreadAsync(async () =>
                {
                    // Each event gets its own dialog instance.
                    var dialog = new NetworkErrorRetryConfirmationDialog()
                    {
                        DialogIcon = Food.Resources.StaticResource.Icon_Error_ExclamationPoint,
                        DialogTitle = Food.Resources.GenericTextResource.Error_Generic_Title,
                        DialogDescription = Food.Resources.GenericTextResource.Error_Generic_Message
                    };

                    this.Container.Children.Add(dialog);
                    try
                    {
                        await dialog.HandleAsync(retryable);
                    }
                    finally
                    {
                        // Removed in finally so the dialog leaves Container even if HandleAsync
                        // throws or its answer is cancelled.
                        this.Container.Children.Remove(dialog);
                    }
                });
            }
        }
    });

    #endregion

    /// <summary>
    /// Adds any view to Container on the main thread; nothing here removes it later.
    /// </summary>
    public async Task AddAsync(View dialog) => await HandleExceptionAsync(async () =>
    {
        await UseMainThreadAsync(() => this.Container.Children.Add(dialog));
    });
}
