/*
 * Android map handler that creates and tracks native Google markers for the pins of a CustomMap.
 * Its mapper replaces the stock "Pins" mapping with MapPins. ConnectHandler subscribes to the
 * CustomMap's select, remove and info-window-closed events. It also asks for the GoogleMap through
 * MapCallbackHandler, whose ready callback re-runs the pin mapping. Each native marker's Id is
 * stored on its pin as MarkerId, and later lookups in Markers match on it. Marker work is sent to
 * the main thread through the thread service.
 */
using Android.Gms.Maps;
using Android.Gms.Maps.Model;

using Food.Resources;

using Microsoft.Maui.Maps;

using JalbeRa.Services;

using ElementExtensions = Microsoft.Maui.Platform.ElementExtensions;
using IMapHandler = Microsoft.Maui.Maps.Handlers.IMapHandler;
using IMapPinHandler = Microsoft.Maui.Maps.Handlers.IMapPinHandler;
using MapHandler = Microsoft.Maui.Maps.Handlers.MapHandler;
using ImageSourceExtensions = Microsoft.Maui.ImageSourceExtensions;

namespace Food.Components;

public class CustomMapHandler : MapHandler
{
    private static IExceptionHandlingService _exceptions => DependencyService.Get<IExceptionHandlingService>();
    private static IThreadService _threadService => DependencyService.Get<IThreadService>();
    /// <summary>
    /// One icon shared by every non-Generic pin; it stays null until the image load callback in
    /// ConnectHandler succeeds.
    /// </summary>
    private BitmapDescriptor markerIcon;

    protected new CustomMap VirtualView => base.VirtualView as CustomMap;

    public List<Marker> Markers { get; } = [];

    /// <summary>
    /// Copies the stock MapHandler mappings and replaces only the "Pins" entry, so pin changes go
    /// through MapPins.
    /// </summary>
    public static readonly IPropertyMapper<IMap, IMapHandler> CustomMapper = new PropertyMapper<IMap, IMapHandler>(MapHandler.Mapper)
    {
        ["Pins"] = MapPins
    };

    public CustomMapHandler() : base(CustomMapper, MapHandler.CommandMapper)
    {
    }

    protected override void ConnectHandler(MapView platformView)
    {
        base.ConnectHandler(platformView);

        _exceptions.Handle(() =>
        {
            VirtualView.SelectPinRequested += OnPinRequested;
            VirtualView.RemovePins += OnRemovePins;
            VirtualView.InfoWindowClosed += InfoWindowClosed;
            // When the GoogleMap is ready, this callback re-runs the "Pins" mapping, so pins set
            // before the map existed still get markers.
            var handler = new MapCallbackHandler(this);
            PlatformView.GetMapAsync(handler);

            // Assign Pin Image
            ImageSourceExtensions.LoadImage(ImageSource.FromFile(VirtualView.PinResource_SearchResult), MauiContext, result =>
            {
                var bitmapDrawable = result?.Value as Android.Graphics.Drawables.BitmapDrawable;
                if (bitmapDrawable is not null)
                {
                    // Whatever its source size, the bitmap is scaled with filtering to
                    // PinAndroidWidth by PinAndroidHeight; a failed load or a drawable that is not
                    // a BitmapDrawable leaves markerIcon as it was.
                    Android.Graphics.Bitmap smallMarker = Android.Graphics.Bitmap.CreateScaledBitmap(bitmapDrawable.Bitmap,
                    StaticResource.PinAndroidWidth,
                    StaticResource.PinAndroidHeight,
                    true);
                    markerIcon = BitmapDescriptorFactory.FromBitmap(smallMarker);
                }
            });
        });
    }

    protected override void DisconnectHandler(MapView platformView)
    {
        // Removes the same three subscriptions made in ConnectHandler so the view stops calling
        // into this handler.
        base.DisconnectHandler(platformView);
        _exceptions.Handle(() =>
        {
            VirtualView.SelectPinRequested -= OnPinRequested;
            VirtualView.RemovePins -= OnRemovePins;
            VirtualView.InfoWindowClosed -= InfoWindowClosed;
        });
    }

    private async void OnRemovePins(List<Microsoft.Maui.Controls.Maps.Pin> pins)
    {
        await _exceptions.HandleAsync(() => _threadService.InvokeOnMainThreadAsync(() =>
        {
            foreach (var pin in pins)
            {
                // Compares Marker.Id with the pin's MarkerId as text; a pin is taken out of the
                // view's Pins only when its marker was found.
                var marker = Markers.FirstOrDefault(x => x.Id == pin.MarkerId.ToString());
                if (marker is not null)
                {
                    marker.Remove();
                    VirtualView.Pins.Remove(pin);
                }
            }
        }));
    }


    public async void OnPinRequested(Microsoft.Maui.Controls.Maps.Pin pin)
    {
        await _exceptions.HandleAsync(() => _threadService.InvokeOnMainThreadAsync(() =>
        {
            Marker marker = GetMarkerForPin(pin);
            if (marker is not null && !marker.IsInfoWindowShown)
            {
                marker.ShowInfoWindow();
            }
        }));
    }

    public async void InfoWindowClosed(Microsoft.Maui.Controls.Maps.Pin pin)
    {
        await _exceptions.HandleAsync(() => _threadService.InvokeOnMainThreadAsync(() =>
        {
            Marker marker = GetMarkerForPin(pin);
            if (marker is not null && marker.IsInfoWindowShown)
            {
                marker.HideInfoWindow();
            }
        }));
    }

    private static void MapPins(IMapHandler handler, IMap map)
    {
        _exceptions.Handle(() =>
        {
            if (handler is CustomMapHandler mapHandler)
            {
                mapHandler.AddPins(map.Pins);
            }
        });
    }

    private void AddPins(IEnumerable<IMapPin> pins)
    {
        // Map is the GoogleMap and stays null until it is ready; this early return is why the
        // ready callback runs the mapping again.
        if (Map == null || MauiContext == null)
        {
            return;
        }

        // Only pins without a MarkerId are added, so running the mapping again does not create
        // duplicate markers; the foreach casts each remaining pin to CustomPin.
        foreach (CustomPin pin in pins.Where(x => x.MarkerId is null))
        {
            var handler = ElementExtensions.ToHandler(pin, MauiContext) as IMapPinHandler;
            if (handler is not null)
            {
                var markerOption = handler.PlatformView;
                // Generic pins keep the default marker look; every other type gets the shared
                // markerIcon.
                if (pin.Type != Microsoft.Maui.Controls.Maps.PinType.Generic)
                    markerOption.SetIcon(markerIcon);
                AddMarker(Map, pin, Markers, markerOption);
                if (pin.IsSelected)
                    OnPinRequested(pin);
            }
        }
    }

    private static async void AddMarker(Android.Gms.Maps.GoogleMap map, IMapPin pin, List<Marker> markers, Android.Gms.Maps.Model.MarkerOptions markerOption)
    {
        await _exceptions.HandleAsync(() => _threadService.InvokeOnMainThreadAsync(() =>
        {
            var markerPin = map.AddMarker(markerOption);
            // Writing the native Id back to the pin is the link that the later select, hide and
            // remove lookups use.
            pin.MarkerId = markerPin.Id;
            markers.Add(markerPin);
        }));
    }

    private Marker GetMarkerForPin(Microsoft.Maui.Controls.Maps.Pin pin)
    {
        // Linear scan that returns the first marker whose Id equals MarkerId, or null; for markers
        // "a","b" and MarkerId "b", it stops at index 1.
        Marker marker = null;
        if (Markers != null)
        {
            for (int i = 0; i < Markers.Count; i++)
            {
                var pinMarker = Markers[i];
                if (pinMarker.Id == (string)pin.MarkerId)
                {
                    marker = pinMarker;
                    break;
                }
            }
        }
        return marker;
    }
}


/// <summary>
/// The map handler.
/// </summary>
public class MapCallbackHandler(CustomMapHandler mapHandler)
    : Java.Lang.Object,
    IOnMapReadyCallback
{

    /// <summary>
    /// The mapHandler member.
    /// </summary>
    private CustomMapHandler mapHandler = mapHandler;

    /// <summary>
    /// The on map ready callback.
    /// </summary>
    /// <param name="googleMap"> The google map. </param>
    public void OnMapReady(Android.Gms.Maps.GoogleMap googleMap)
    {
        // Re-runs the "Pins" mapping now that the GoogleMap exists, which adds the markers that
        // AddPins skipped earlier.
        mapHandler.UpdateValue("Pins");
    }
}
