/*
 * Mirrors MAUI connectivity behind an injectable interface: the current NetworkAccess and a
 * ConnectivityChanged event.
 */
using Microsoft.Maui.Networking;
using System;

namespace JalbeRa.Services {
    public interface IXamarijalbeRaConnectivityService {
        NetworkAccess NetworkAccess { get; }
        event EventHandler<ConnectivityChangedEventArgs> ConnectivityChanged;
    }
}
