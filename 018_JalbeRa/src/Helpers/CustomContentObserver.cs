/*
 * Watches a content URI, by default a system setting looked up by name, and runs a callback
 * through the exception handling service whenever the content changes. Enable registers with the
 * current activity's content resolver; Disable and Dispose unregister, and IsEnabled keeps
 * unregistering from happening twice.
 */
using System;
using Android.Database;
using Android.OS;
using Android.Provider;
using Microsoft.Maui.ApplicationModel;
using Microsoft.Maui.Controls;
using JalbeRa.Services;
using AndroidUri = Android.Net.Uri;

namespace JalbeRa.Helpers;

public class CustomContentObserver : ContentObserver
{
    static Android.Content.Context _context => Platform.CurrentActivity;
    readonly AndroidUri _uri;

    static IExceptionHandlingService _exceptions => DependencyService.Get<IExceptionHandlingService>();

    public event Action Changed;

    public CustomContentObserver(string observedName, Action callback) : this(Settings.System.GetUriFor(observedName), callback)
    {
    }

    public CustomContentObserver(AndroidUri uri, Action callback) : base(null)
    {
        _uri = uri;
        Changed = callback;
    }

    public override void OnChange(bool selfChange)
    {
        base.OnChange(selfChange);
        _exceptions.Handle(() => Changed?.Invoke());
    }

    public bool IsEnabled { get; private set; }

    public CustomContentObserver Enable()
    {
        // Passing true also reports changes to URIs beneath _uri.
        _context.ContentResolver.RegisterContentObserver(_uri, true, this);
        IsEnabled = true;
        return this;
    }

    public CustomContentObserver Disable()
    {
        // The guard makes repeated Disable calls, and Dispose after Disable, do nothing.
        if (IsEnabled)
        {
            _context.ContentResolver.UnregisterContentObserver(this);
            IsEnabled = false;
        }

        return this;
    }

    protected override void Dispose(bool disposing)
    {
        // finally lets the base release its handle even when unregistering throws.
        try
        {
            Disable();
        }
        finally
        {
            base.Dispose(disposing);
        }
    }
}
