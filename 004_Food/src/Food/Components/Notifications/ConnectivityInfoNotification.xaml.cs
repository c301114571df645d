/*
 * A slide-in banner showing an icon, title and message held in three bindable properties. It
 * starts hidden. ShowDialogAsync cancels any running hide animation, resets the frame and slides
 * the view up into place. HideDialog fades and collapses the frame and marks the view invisible.
 */
using JalbeRa.Controls;

namespace Food.Components.Notifications;

public partial class ConnectivityInfoNotification : CustomContentView
{
    public static BindableProperty IconProperty = BindableProperty.Create(
        nameof(Icon),
        typeof(string),
        typeof(ConnectivityInfoNotification),
        default(string),
        BindingMode.TwoWay);

    public static BindableProperty NotificationTitleProperty = BindableProperty.Create(
        nameof(NotificationTitle),
        typeof(string),
        typeof(ConnectivityInfoNotification),
        default(string),
        BindingMode.TwoWay);

    public static BindableProperty NotificationMessageProperty = BindableProperty.Create(
        nameof(NotificationMessage),
        typeof(string),
        typeof(ConnectivityInfoNotification),
        default(string),
        BindingMode.TwoWay);

    public ConnectivityInfoNotification()
    {
        InitializeComponent();

        // Makes bindings inside Frame resolve against this view's Icon, NotificationTitle and
        // NotificationMessage.
        Frame.BindingContext = this;
        IsVisible = false;
    }

    public string Icon
    {
        get => (string)GetValue(IconProperty);
        set => SetValue(IconProperty, value);
    }

    public string NotificationTitle
    {
        get => (string)GetValue(NotificationTitleProperty);
        set => SetValue(NotificationTitleProperty, value);
    }

    public string NotificationMessage
    {
        get => (string)GetValue(NotificationMessageProperty);
        set => SetValue(NotificationMessageProperty, value);
    }

    public async Task HideDialog()
    {
        await HandleExceptionAsync(async () => await UseMainThreadAsync(() =>
        {
            IsLockInUse = true;

            // Captured once so every animation step scales from the starting height: at i = 0.5
            // the frame is half its height and half opaque.
            double height = Frame.Height;

            Frame.Animate(
                "HideDialog",
                i =>
                {
                    Frame.Opacity = 1 - i;
                    Frame.HeightRequest = (1 - i) * height;
                });

            IsVisible = false;

            return Task.CompletedTask;
        }));
    }

    public async Task ShowDialogAsync()
    {
        await HandleExceptionAsync(async () => await UseMainThreadAsync(async () =>
        {
            InputTransparent = true;
            Opacity = 0;
            // Stops a hide still in progress, found by its animation name; otherwise its callbacks
            // would keep shrinking and fading the frame after it is shown again.
            Frame.AbortAnimation("HideDialog");
            Frame.Opacity = 1;
            // -1 returns the height request to automatic sizing after HideDialog overwrote it with
            // shrinking values.
            Frame.HeightRequest = -1;
            IsVisible = true;

            // Yields briefly so the now-visible view can be laid out before Height is read below.
            await Task.Delay(1);
            // Jumps down by its own height in zero time while Opacity is 0, so the starting
            // position is never seen.
            await this.TranslateTo(0, Height, 0);

            InputTransparent = false;
            Opacity = 1;

            // Slides back to its resting position over 250 ms.
            await this.TranslateTo(0, 0, 250, Easing.Linear);
        }));
    }
}
