/*
 * Android renderer that pushes CustomListView settings onto the native ListView. It applies the
 * edge-glow color, the accessibility id and the background once when a CustomListView element is
 * attached, then reapplies each one when its own property changes. Every update runs through
 * HandleException.
 */
using System.ComponentModel;
using Android.Content;
using Android.OS;
using Microsoft.Maui.Controls.Compatibility.Platform.Android;
using Microsoft.Maui.Controls.Handlers.Compatibility;
using Microsoft.Maui.Controls.Platform;
using JalbeRa.Extensions;
using JalbeRa.Helpers;
using CustomList = JalbeRa.Controls.CustomListView;

namespace JalbeRa.Controls;

public class CustomListViewRenderer : ListViewRenderer
{
    /// <summary>
    /// Passes this renderer and the update action to RendererHelper.HandleException, so all native
    /// updates share one entry point.
    /// </summary>
    protected void HandleException(Action action) => RendererHelper.HandleException<CustomListViewRenderer, ListView, Android.Widget.ListView>(this, action);

    /// <summary>
    /// Null when the attached element is a plain ListView, which is why OnElementChanged checks the
    /// type before any update reads it.
    /// </summary>
    protected CustomList Element => base.Element as CustomList;

    public CustomListViewRenderer(Context context) : base(context)
    {
    }

    protected override void OnElementChanged(ElementChangedEventArgs<ListView> e)
    {
        base.OnElementChanged(e);

        if (e.NewElement is CustomList)
        {
            UpdateEdgeEffectColor();
            UpdateAccessibility();
            UpdateBackgroundColor();
        }
    }

    protected override void OnElementPropertyChanged(object sender, PropertyChangedEventArgs e)
    {
        base.OnElementPropertyChanged(sender, e);

        switch (e.PropertyName)
        {
            case nameof(CustomList.Android_EdgeEffectColor):
                UpdateEdgeEffectColor();
                break;

            case nameof(CustomList.AutomationId):
            case nameof(CustomList.StyleId):
                UpdateAccessibility();
                break;

            case nameof(CustomList.BackgroundColor):
                UpdateBackgroundColor();
                break;
        }
    }

    private void UpdateEdgeEffectColor()
    {
        HandleException(() =>
        {
            // SetTopEdgeEffectColor and SetBottomEdgeEffectColor exist only from Android 10 (API
            // 29), so older devices keep the default glow.
            if (Build.VERSION.SdkInt >= BuildVersionCodes.Q)
            {
                Control.SetTopEdgeEffectColor(Element.Android_EdgeEffectColor.ToNonNullable().ToAndroid());
                Control.SetBottomEdgeEffectColor(Element.Android_EdgeEffectColor.ToNonNullable().ToAndroid());
            }
        });
    }

    protected void UpdateBackgroundColor()
    {
        HandleException(() =>
        {
            Control.SetBackgroundColor(Element.BackgroundColor.ToNonNullable().ToAndroid());
        });
    }

    protected void UpdateAccessibility()
    {
        HandleException(() =>
        {
            // Fills AutomationId only when it is empty, so an id already set is left alone.
            // Setting it raises another AutomationId change that lands back here, and a StyleId
            // change also re-runs this check.
            if (string.IsNullOrEmpty(Element.AutomationId))
                Element.AutomationId = Element.GetAccessibilityValue();
        });
    }
}
