/*
 * Hooks an instrumentation agent into a .NET MAUI app on Android. The builder extension changes
 * the WebView handler mappings so every platform WebView gets an instrumented client and reports
 * URL loads. It also registers an activity-creation hook that starts the agent. The nested client
 * passes page-finished events on after the normal MAUI handling.
 */
using System;
using System.Reflection.Metadata;
using Android.App;
using Android.OS;
using Android.Webkit;
using Microsoft.Maui.Handlers;
using Microsoft.Maui.Hosting;
using Microsoft.Maui.LifecycleEvents;
using Java.Interop;
using Microsoft.Maui.Platform;

namespace AlviRel.Agent.Maui;

public static class AlviRelMauiAppBuilderExtensions
{
    public static MauiAppBuilder UseAlviRel(this MauiAppBuilder builder)
    {     
        // AppendToMapping runs after MAUI's own "WebViewClient" mapping, so this client replaces
        // the default one that was just installed.
        WebViewHandler.Mapper.AppendToMapping("WebViewClient", (handler, view) =>
        {
            var android = handler as WebViewHandler;
            if (android != null)
            {
                Console.WriteLine("AlviRel: Setting WebView  InstrumentedWebViewClient");
                android.PlatformView.SetWebViewClient(new InstrumentedWebViewClient(android));
            }
        });

        // Runs each time the WebView's Source is mapped, so every new source assignment reports
        // the native view, not only the first.
        WebViewHandler.Mapper.AppendToMapping("Source", (handler, view) =>
        {
            var androidWebView = handler.PlatformView;
            if (androidWebView != null)
            {
                AlviRel.Droid.Callbacks.LoadUrlCalled(androidWebView);
            }
        });

        // Each Android activity's OnCreate passes its activity and saved-state bundle to the
        // agent's Init.
        builder.ConfigureLifecycleEvents(events =>
            {
            events.AddAndroid(android => android
                        .OnCreate((activity, bundle) =>
                        {
                            AlviRel.Droid.Agent.Init(activity, bundle);
                        }));
            });

        return builder;
    }
    /// <summary>
    /// Extends MAUI's own client so navigation handling stays intact while page completion can be
    /// observed.
    /// </summary>
    class InstrumentedWebViewClient : MauiWebViewClient
    {
        public InstrumentedWebViewClient(WebViewHandler handler) : base(handler)
        {
        }

        public override void OnPageFinished(WebView? view, string? url)
        {
            // The base call runs first, so MAUI finishes its own processing before the callback is
            // notified.
            base.OnPageFinished(view, url);
            AlviRel.Droid.Callbacks.OnPageFinishedCalled(this, view, url);
        }
    }   
}
