/*
 * Extends the MAUI map with bindable flags for zoom controls, the location button, the compass and
 * the map toolbar, plus string properties naming pin images. It also relays events:
 * RequestSelectPin and RequestRemovePins raise events that the Android handler subscribes to in
 * order to act on native markers. SendInteracted, SendInfoWindowClosed and SendCameraIdle raise
 * events for any listener. MoveToRegion runs the camera move on the main thread, and any exception
 * goes to the exception service. Both services are looked up through DependencyService.
 */
using Food.Resources;
using Microsoft.Maui.Controls.Maps;
using Microsoft.Maui.Maps;
using JalbeRa.Definitions.Services;
using JalbeRa.Services;
using System.ComponentModel;

namespace Food.Components;

public class CustomMap : Microsoft.Maui.Controls.Maps.Map
{
    #region Binding and Properties

    /// <summary>
    /// The four flag properties default to false and bind one way; nothing in this class reads
    /// them, so what they do depends on whichever code consumes the CustomMap.
    /// </summary>
    public static readonly BindableProperty Android_ShowZoomControlsProperty = BindableProperty.Create(
        nameof(Android_ShowZoomControls),
        typeof(bool),
        typeof(CustomMap),
        false,
        defaultBindingMode: BindingMode.OneWay);

    public static readonly BindableProperty ShowLocationButtonProperty = BindableProperty.Create(
        nameof(ShowLocationButton),
        typeof(bool),
        typeof(CustomMap),
        false,
        defaultBindingMode: BindingMode.OneWay);

    public static readonly BindableProperty CompassEnabledProperty = BindableProperty.Create(
        nameof(CompassEnabled),
        typeof(bool),
        typeof(CustomMap),
        false,
        defaultBindingMode: BindingMode.OneWay);

    public static readonly BindableProperty Android_MapToolbarEnabledProperty = BindableProperty.Create(
        nameof(Android_MapToolbarEnabled),
        typeof(bool),
        typeof(CustomMap),
        false,
        defaultBindingMode: BindingMode.OneWay);

    /// <summary>
    /// Each pin image property is registered under the name of its PinResource_ property, so
    /// bindings and change notifications use that name and not the field's; all default to null.
    /// </summary>
    public static readonly BindableProperty PinImage_GenericProperty = BindableProperty.Create(
        nameof(PinResource_Generic),
        typeof(string),
        typeof(CustomMap),
        null,
        defaultBindingMode: BindingMode.OneWay);

    public static readonly BindableProperty PinImage_PlaceProperty = BindableProperty.Create(
        nameof(PinResource_Place),
        typeof(string),
        typeof(CustomMap),
        null,
        defaultBindingMode: BindingMode.OneWay);

    public static readonly BindableProperty PinImage_SavedPinProperty = BindableProperty.Create(
        nameof(PinResource_SavedPin),
        typeof(string),
        typeof(CustomMap),
        null,
        defaultBindingMode: BindingMode.OneWay);

    public static readonly BindableProperty PinImage_SearchResultProperty = BindableProperty.Create(
        nameof(PinResource_SearchResult),
        typeof(string),
        typeof(CustomMap),
        null,
        defaultBindingMode: BindingMode.OneWay);


    public bool Android_ShowZoomControls
    {
        get => (bool)GetValue(Android_ShowZoomControlsProperty);
        set => SetValue(Android_ShowZoomControlsProperty, value);
    }


    public bool ShowLocationButton
    {
        get => (bool)GetValue(ShowLocationButtonProperty);
        set => SetValue(ShowLocationButtonProperty, value);
    }


    public bool CompassEnabled
    {
        get => (bool)GetValue(CompassEnabledProperty);
        set => SetValue(CompassEnabledProperty, value);
    }
    public bool Android_MapToolbarEnabled
    {
        get => (bool)GetValue(Android_MapToolbarEnabledProperty);
        set => SetValue(Android_MapToolbarEnabledProperty, value);
    }

    public string PinResource_Generic
    {
        get => (string)GetValue(PinImage_GenericProperty);
        set => SetValue(PinImage_GenericProperty, value);
    }

    public string PinResource_Place
    {
        get => (string)GetValue(PinImage_PlaceProperty);
        set => SetValue(PinImage_PlaceProperty, value);
    }

    public string PinResource_SavedPin
    {
        get => (string)GetValue(PinImage_SavedPinProperty);
        set => SetValue(PinImage_SavedPinProperty, value);
    }

    public string PinResource_SearchResult
    {
        get => (string)GetValue(PinImage_SearchResultProperty);
        set => SetValue(PinImage_SearchResultProperty, value);
    }
    #endregion Binding and Properties

    /// <summary>
    /// The Android handler listens to this event and opens the info window of the marker whose Id
    /// equals the pin's MarkerId, so a pin that has no marker yet is ignored.
    /// </summary>
    public void RequestSelectPin(CustomPin pin)
    {
        SelectPinRequested?.Invoke(pin);
    }
    /// <summary>
    /// The handler removes each pin's marker and then the pin itself from Pins, skipping any pin
    /// whose marker it cannot find.
    /// </summary>
    public void RequestRemovePins(List<Pin> pins)
    {
        RemovePins?.Invoke(pins);
    }
    /// <summary>
    /// Hidden from IntelliSense; if nothing has subscribed, the null-conditional call makes this a
    /// no-op.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void SendInteracted()
    {
        Interacted?.Invoke();
    }

    /// <summary>
    /// Besides any outside listener, the handler subscribes here and hides the matching marker's
    /// info window if it is still shown.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void SendInfoWindowClosed(CustomPin pin)
    {
        InfoWindowClosed?.Invoke(pin);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void SendCameraIdle()
    {
        CameraIdle?.Invoke();
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public event Handler<CustomPin> SelectPinRequested;

    [EditorBrowsable(EditorBrowsableState.Never)]
    public event Handler<List<Pin>> RemovePins;

    public event Handler Interacted;

    public event Handler CameraIdle;

    public event Handler<CustomPin> InfoWindowClosed;

    /// <summary>
    /// Both services are resolved from DependencyService on every access, not cached.
    /// </summary>
    private static IThreadService _threadService => DependencyService.Get<IThreadService>();
    private static IExceptionHandlingService _exceptions => DependencyService.Get<IExceptionHandlingService>();
    /// <summary>
    /// This hides Map.MoveToRegion instead of overriding it, so only calls made through a CustomMap
    /// reference take this path. Being async void, callers cannot await it or see when the move has
    /// finished.
    /// </summary>
    public async void MoveToRegion(MapSpan region)
    {
        await _exceptions.HandleAsync(() => _threadService.InvokeOnMainThreadAsync(() => base.MoveToRegion(region)));
    }
}
