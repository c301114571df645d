/*
 * Listens to device orientation for the current activity and passes each reading to a callback,
 * with any exception routed to the exception handling service; it reports nothing until the base
 * Enable is called.
 */
using System;
using Android.Views;
using Microsoft.Maui.ApplicationModel;
using Microsoft.Maui.Controls;
using JalbeRa.Services;

namespace JalbeRa.Helpers;

public class OrientationListener : OrientationEventListener
{
    readonly Action<int> _callback;

    static IExceptionHandlingService _exceptions => DependencyService.Get<IExceptionHandlingService>();

    public OrientationListener(Action<int> callback) : base(Platform.CurrentActivity)
    {
        _callback = callback;
    }

    public override void OnOrientationChanged(int orientation)
    {
        _exceptions.Handle(() => _callback?.Invoke(orientation));
    }
}
