using FFImageLoading.Maui;
using Microsoft.Maui.Devices;
using JalbeRa.Services;

namespace Food.Extensions;

/// <summary>
/// Extensions to <see cref="CachedImage"/>.
/// </summary>
public static class CachedImageExtensions
{
    /// <summary>
    /// Bindable property for <see cref="GetiOSAdjustWidthAfterImageLoad"/>.
    /// </summary>
    public static readonly BindableProperty iOSAdjustWidthAfterImageLoadProperty =
        BindableProperty.CreateAttached("iOSAdjustWidthAfterImageLoad", typeof(bool), typeof(CachedImageExtensions), false, BindingMode.OneWay, null, OniOSAdjustWidthAfterImageLoadChanged);

    private static IExceptionHandlingService _exceptionHandling => DependencyService.Get<IExceptionHandlingService>();
    /// <summary>
    /// Gets the value to Adjust iOS image width after image is loaded.
    /// </summary>
    /// <param name="view">The bindable object.</param>
    /// <returns>Adjust iOS image width after image is loaded.</returns>
    public static bool GetiOSAdjustWidthAfterImageLoad(BindableObject view)
    {
        return (bool)view.GetValue(iOSAdjustWidthAfterImageLoadProperty);
    }

    /// <summary>
    /// Sets the value to Adjust iOS image width after image is loaded.
    /// </summary>
    /// <param name="view">The bindable object.</param>
    /// <param name="value">Adjust iOS image width after image is loaded.</param>
    public static void SetiOSAdjustWidthAfterImageLoad(BindableObject view, bool value)
    {
        view.SetValue(iOSAdjustWidthAfterImageLoadProperty, value);
    }

    /// <summary>
    /// Only on iOS: sets the Success handler when the property becomes true and clears it when
    /// false. Removing the handler before adding it prevents double subscription when true is set
    /// twice.
    /// </summary>
    private static void OniOSAdjustWidthAfterImageLoadChanged(BindableObject bindable, object oldValue, object newValue)
    {
        _exceptionHandling.Handle(() =>
        {
            if (bindable is CachedImage { } image && DeviceInfo.Current.Platform == DevicePlatform.iOS)
            {
                if ((bool)newValue)
                {
                    image.Success += OnImageSuccess;
                }
                else
                {
                    image.Success -= OnImageSuccess;
                }
            }
        });
    }

    private static void OnImageSuccess(object sender, FFImageLoading.Args.SuccessEventArgs e)
    {
        _exceptionHandling.Handle(() =>
        {
            // Zero width is skipped, and there is no separate height check.
            if (e.ImageInformation.OriginalWidth > 0)
            {
                if (sender is CachedImage image)
                {
                    // Width is set on the dispatcher because Success may fire off the UI thread.
                    _ = App.Current.Dispatcher?.Dispatch(() =>
                    {
                        // Keeps the image aspect ratio at the requested height. Example: a 400×200
                        // image with HeightRequest 50 gets WidthRequest 100. This only makes sense
                        // when HeightRequest has been set.
                        var aspectRatio = (double)e.ImageInformation.OriginalWidth / e.ImageInformation.OriginalHeight;
                        var newWidth = image.HeightRequest * aspectRatio;
                        image.WidthRequest = newWidth;
                    });
                }
            }
        });
    }
}
