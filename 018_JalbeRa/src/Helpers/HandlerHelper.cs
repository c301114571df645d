/*
 * Android-side helpers for MAUI handlers. They convert between dp and pixels using the current
 * activity's display density, map font attributes to typeface styles, and name a view's drawable
 * state ids. They also run handler code through the registered exception handling service, but
 * only while the handler is still attached to both of its views.
 */
#nullable enable
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace JalbeRa.Helpers;

public static class HandlerHelper
{
    /// <summary>
    /// Needs a current Activity. The cast truncates toward zero, so 10 dp at density 2.75 gives
    /// 27.5 and returns 27.
    /// </summary>
    public static int DpToPixels(float dpValue)
    {
        int pixelValue =
            (int) (dpValue * Microsoft.Maui.ApplicationModel.Platform.CurrentActivity!.Resources!.DisplayMetrics!
                .Density);

        return pixelValue;
    }

    public static int DpToPixels(double dpValue)
    {
        int pixelValue =
            (int) (dpValue * Microsoft.Maui.ApplicationModel.Platform.CurrentActivity!.Resources!.DisplayMetrics!
                .Density);

        return pixelValue;
    }

    /// <summary>
    /// Divides by the density and truncates, so 100 px at density 2.75 gives 36.36 and returns 36.
    /// </summary>
    public static int PixelToDp(float pixelValue)
    {
        int dpValue =
            (int) (pixelValue / Microsoft.Maui.ApplicationModel.Platform.CurrentActivity!.Resources!.DisplayMetrics!
                .Density);

        return dpValue;
    }

    public static int PixelToDp(double pixelValue)
    {
        int dpValue =
            (int) (pixelValue / Microsoft.Maui.ApplicationModel.Platform.CurrentActivity!.Resources!.DisplayMetrics!
                .Density);

        return dpValue;
    }
    
    public static Android.Graphics.TypefaceStyle ToTypeFaceStyle(this Microsoft.Maui.Controls.FontAttributes attributes)
    {
        // Only the exact combined flags map to BoldItalic; None and any other value fall to
        // Normal.
        return attributes switch
        {
            Microsoft.Maui.Controls.FontAttributes.Bold | Microsoft.Maui.Controls.FontAttributes.Italic => Android.Graphics
                .TypefaceStyle.BoldItalic,
            Microsoft.Maui.Controls.FontAttributes.Bold => Android.Graphics.TypefaceStyle.Bold,
            Microsoft.Maui.Controls.FontAttributes.Italic => Android.Graphics.TypefaceStyle.Italic,
            _ => Android.Graphics.TypefaceStyle.Normal
        };
    }

    /// <summary>
    /// As an iterator, it builds the map and reads the drawable state only when the result is
    /// enumerated, and again on each enumeration.
    /// </summary>
    public static IEnumerable<string> UntangledStateFlags(this Android.Views.View view)
    {
        Dictionary<int, string> map = new()
        {
            [16842922] = "StateAboveAnchor", [16843547] = "StateAccelerated", [16842913] = "StateSelected",
            [16842919] = "StatePressed",
            [16843597] = "StateMultiline", [16842917] = "StateMiddle", [16843324] = "StateLongPressable",
            [16842918] = "StateLast",
            [16843623] = "StateHovered", [16842908] = "StateFocused", [16842915] = "StateSingle",
            [16842916] = "StateFirst", [16842910] = "StateEnabled",
            [16842921] = "StateEmpty", [16843625] = "StateDragHovered", [16843624] = "StateDragCanAccept",
            [16842912] = "StateChecked", [16842911] = "StateCheckable",
            [16842914] = "StateActive", [16843518] = "StateActivated", [16842920] = "StateExpanded",
            [16842909] = "StateWindowFocused",
            [16843848] = "StateListAnimator", [16842774] = "StateNotNeeded"
        };

        foreach (var flag in view.GetDrawableState())
        {
            // State ids that are not in the map are skipped, so the result may hold fewer names
            // than the view has states.
            if (map.TryGetValue(flag,
                    out string? name))
                yield return name;
        }
    }

    #region HandleException

    
    /// <summary>
    /// Resolved again from DependencyService on every access; the callers dereference it, so the
    /// service must be registered.
    /// </summary>
    private static JalbeRa.Services.IExceptionHandlingService? _exceptionHandlingService => Microsoft.Maui.Controls.DependencyService.Get<JalbeRa.Services.IExceptionHandlingService>();

    public static void HandleException<ViewHandler>(this Microsoft.Maui.Handlers.ViewHandler viewHandler, Action action)
    {
        _exceptionHandlingService!.Handle(() =>
        {
            // When the handler is detached from either view, the action is skipped silently rather
            // than reported.
            if (viewHandler?.VirtualView != null && viewHandler?.PlatformView != null)
            {
                action();
            }
        });
    }

    public static async Task HandleExceptionAsync<ViewHandler>(this Microsoft.Maui.Handlers.ViewHandler viewHandler, Func<Task> asyncAction)
    {
        // Same attachment check as HandleException, with the action awaited inside the service's
        // async handler.
        await _exceptionHandlingService!.HandleAsync(async () =>
        {
            if (viewHandler?.VirtualView != null && viewHandler?.PlatformView != null)
            {
                await asyncAction();
            }
        });
    }

    #endregion
}
