/*
 * Exposes MAUI's static Connectivity through an instance: NetworkAccess is read live on each
 * access, and the event accessors attach and detach handlers directly on the static event.
 */
using Microsoft.Maui.Networking;

namespace JalbeRa.Services.Xamarin.Essentials.Implementations;
public class XamarijalbeRaConnectivityService : IXamarijalbeRaConnectivityService
{
    public NetworkAccess NetworkAccess => Connectivity.NetworkAccess;

    public event EventHandler<ConnectivityChangedEventArgs> ConnectivityChanged
    {
        add => Connectivity.ConnectivityChanged += value;
        remove => Connectivity.ConnectivityChanged -= value;
    }
}
