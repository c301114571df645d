/*
 * Shows a retry-or-give-up prompt for one retryable network event and passes the user's answer
 * back to that event. HandleAsync creates a TaskCompletionSource, slides the dialog in with
 * ShowDialogAsync and then waits. Either button handler or the event's cancellation token
 * completes the wait, and each also runs HideDialogAsync to fade and shrink the frame. The shared
 * _resolve field and the IsLockInUse flag let only the first answer count, and HandleAsync then
 * calls Decide with it.
 */
using Food.Services;
using JalbeRa.Controls;
using JalbeRa.Definitions.Extensions;
using JalbeRa.Definitions.Services;
using System.Threading.Tasks;

namespace Food.Components.Notifications;

public partial class NetworkErrorRetryConfirmationDialog : CustomContentView
{
    /// <summary>
    /// Registration made by HandleAsync on the event's token; HideDialogAsync disposes it once the
    /// dialog is hidden, so the callback cannot run after that.
    /// </summary>
    protected CancellationTokenRegistration _cancellationTokenRegistration = default;
    /// <summary>
    /// Pending answer for the current event: true for try again, false for give up or cancellation.
    /// The button handlers set it to null before completing it, so a second tap or the cancellation
    /// callback finds nothing left to resolve.
    /// </summary>
    protected TaskCompletionSource<bool> _resolve = default;

    public NetworkErrorRetryConfirmationDialog()
    {
        InitializeComponent();
        // Binds the inner frame's XAML to this control's own bindable properties.
        Frame.BindingContext = this;
        // Stays hidden until ShowDialogAsync makes it visible.
        base.IsVisible = false;
    }

    #region Bindable Properties

    public static BindableProperty DialogIconProperty = BindableProperty.Create(nameof(DialogIcon), typeof(string), typeof(NetworkErrorRetryConfirmationDialog), Food.Resources.StaticResource.Icon_Error_ExclamationPoint, BindingMode.TwoWay);
    public string DialogIcon
    {
        get => (string)GetValue(DialogIconProperty);
        set => SetValue(DialogIconProperty, value);
    }

    public static BindableProperty DialogTitleProperty = BindableProperty.Create(nameof(DialogTitle), typeof(string), typeof(NetworkErrorRetryConfirmationDialog), "[Error message text]", BindingMode.TwoWay);
    public string DialogTitle
    {
        get => (string)GetValue(DialogTitleProperty);
        set => SetValue(DialogTitleProperty, value);
    }

    public static BindableProperty DialogDescriptionProperty = BindableProperty.Create(nameof(DialogDescription), typeof(string), typeof(NetworkErrorRetryConfirmationDialog), "[Short description of the error message", BindingMode.TwoWay);
    public string DialogDescription
    {
        get => (string)GetValue(DialogDescriptionProperty);
        set => SetValue(DialogDescriptionProperty, value);
    }

    #endregion

    protected override Task OnCustomDisappearing()
    {
        // Leaving the screen cancels a still-pending answer, so the await in HandleAsync ends with
        // a cancelled task instead of a decision.
        _resolve?.TrySetCanceled();
        return Task.CompletedTask;
    }

    public Task HandleAsync(IRetryableEvent @event) => HandleExceptionAsync(() => UseMainThreadAsync(async () =>
    {
        // Kept in a local as well as the field because the buttons clear the field before
        // completing it, and HandleAsync must still await the same task.
        var resolve = _resolve = new TaskCompletionSource<bool>();

        //--------------------------------------------------
        //-> If a cancellation is requested, setup the resolution

        _cancellationTokenRegistration = @event.CancellationToken.Register(async () =>
        {
            // Reads the field rather than the local, so a cancellation after a button has already
            // answered sets nothing.
            _resolve?.TrySetResult(false);
            await HideDialogAsync();
        });

        //--------------------------------------------------
        //-> Show the dialog and wait until it is either canceled or resolved

        await ShowDialogAsync();

        //--------------------------------------------------
        //-> Finally resolve the event

        IRetryableEvent closure = @event;
        // For example, Try Again completes with true and leads to Decide(true); Give Up or token
        // cancellation completes with false and leads to Decide(false).
        if (await resolve.Task)
        {
            closure.Decide(true);
        }
        else
        {
            closure.Decide(false);
        }
    }));

    #region Custom failures/actions

    private async Task HideDialogAsync() => await HandleExceptionAsync(async () =>
    {
        // Set here and cleared when the dialog is shown again, so once hiding starts no button tap is
        // accepted until then.
        IsLockInUse = true;
        var tcs = new TaskCompletionSource<bool>();
        // Height is captured once before animating so every frame scales from the full height; at
        // i = 0.25 the frame is 75% tall and 75% opaque.
        var height = Frame.Height;
        Frame.Animate(nameof(HideDialogAsync), (Action<double>)(i =>
        {
            Frame.Opacity = 1 - i;
            Frame.HeightRequest = (1 - i) * height;
        }), finished: (i, f) => tcs.TrySetResult(true));
        // Waits for the animation's finished callback, so the view is hidden only after it has
        // fully shrunk.
        await tcs.Task;
        IsVisible = false;
        // Stops the token callback from running once the dialog has closed.
        _cancellationTokenRegistration.Dispose();
    });

    private async void TryAgainButton_Clicked(object sender, EventArgs e) => await HandleExceptionAsync(async () =>
    {
        // Taps are ignored once a hide has started, because IsLockInUse stays set until the next
        // show.
        if (!IsLockInUse)
        {
            if (_resolve is TaskCompletionSource<bool> resolve)
            {
                // The field is cleared before the awaited hide so a repeat tap or the cancellation
                // callback cannot answer again; the answer itself is given only after the
                // animation ends.
                _resolve = null;
                await HideDialogAsync();
                resolve.TrySetResult(true);
            }
        }
    });
    private async void GiveUpButton_Clicked(object sender, EventArgs e) => await HandleExceptionAsync(async () =>
    {
        if (!IsLockInUse)
        {
            if (_resolve is TaskCompletionSource<bool> resolve)
            {
                _resolve = null;
                await HideDialogAsync();
                resolve.TrySetResult(false);
            }
        }
    });

    protected async Task ShowDialogAsync() => await HandleExceptionAsync(async () =>
    {
        await UseMainThreadAsync(async () =>
        {
            // Starts transparent and not tappable while it is moved to its start position.
            this.InputTransparent = true;
            this.Opacity = 0;
            IsLockInUse = false;
            Frame.Opacity = 1;
            // -1 clears the zero height request left by HideDialogAsync, so the frame can size
            // itself again.
            Frame.HeightRequest = -1;
            this.IsVisible = true;
            // Yields briefly so layout can give this view a Height before the next line uses it.
            await Task.Delay(1);
            // A zero-length translate jumps the view down by its own height; the view then slides
            // back up over 250 ms.
            await this.TranslateTo(0, this.Height, 0);
            this.InputTransparent = false;
            this.Opacity = 1;
            await this.TranslateTo(0, 0, 250, Easing.Linear);
        });
    });

    #endregion
}
