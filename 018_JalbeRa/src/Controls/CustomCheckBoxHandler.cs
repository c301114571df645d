/*
 * Builds the Android button tint of a CustomCheckBox from its seven colour properties and fills in
 * an AutomationId when none is set. ConnectHandler applies both once after the native checkbox is
 * attached. After that, the control forwards each property change to OnPropertyChanged, which
 * reapplies only the part affected by the named property. Every update runs through
 * HandlerHelper's exception wrapper.
 */
using Android.Content.Res;
using AndroidX.AppCompat.Widget;
using Microsoft.Maui.Handlers;
using JalbeRa.Extensions;
using JalbeRa.Helpers;

namespace JalbeRa.Controls;
public class CustomCheckBoxHandler : CheckBoxHandler
{
    protected void HandleException(Action action) => HandlerHelper.HandleException(this, action);
    protected Task HandleExceptionAsync(Func<Task> asyncAction) => HandlerHelper.HandleExceptionAsync(this, asyncAction);

    /// <summary>
    /// Hides the base property with a cast, so it is null for any other view type; the
    /// null-forgiving accesses below assume a CustomCheckBox.
    /// </summary>
    protected new CustomCheckBox? VirtualView => base.VirtualView as CustomCheckBox;
    protected override void ConnectHandler(AppCompatCheckBox platformView)
    {
        base.ConnectHandler(platformView);
        // Applied on connect because property changes made before a handler existed were never
        // forwarded.
        UpdateColors();
        UpdateAccessibility();
    }
    protected override void DisconnectHandler(AppCompatCheckBox platformView)
    {
        base.DisconnectHandler(platformView);
    }
    public void OnPropertyChanged(string? propertyName = null)
    {
        switch (propertyName)
        {
            case nameof(CustomCheckBox.ButtonColor):
            case nameof(CustomCheckBox.ButtonDisabledColor):
            case nameof(CustomCheckBox.ButtonHoveredColor):
            case nameof(CustomCheckBox.ButtonPressedColor):
            case nameof(CustomCheckBox.ButtonCheckedColor):
            case nameof(CustomCheckBox.ButtonCheckedDisabledColor):
            case nameof(CustomCheckBox.ButtonFocusedColor):
                UpdateColors();
                break;
            case nameof(CustomCheckBox.AutomationId):
            case nameof(VisualElement.Style):
                UpdateAccessibility();
                break;
        }

    }
    void UpdateColors()
    {
        HandleException(ani);


    }
    protected void UpdateAccessibility()
    {
        HandleException(() =>
        {
            // Only an empty id is filled, so an id given in markup is kept; the assignment raises
            // an AutomationId change that returns here, but the id is then no longer empty unless
            // GetAccessibilityValue gave an empty value.
            if (string.IsNullOrEmpty(VirtualView!.AutomationId))
            {
                VirtualView!.AutomationId = VirtualView.GetAccessibilityValue();
            }
        });
    }

    void ani()
    {
        // Android uses the first entry whose states all match, and a negative id means that state
        // must be off, so the order sets priority: a pressed checked box gets ButtonPressedColor,
        // not ButtonCheckedColor.
        var tintList = new ColorStateListBuilder(7)
        {
            [new[] { Android.Resource.Attribute.StateHovered }] = VirtualView!.ButtonHoveredColor,
            [new[] { Android.Resource.Attribute.StateFocused }] = VirtualView!.ButtonFocusedColor,
            [new[] { Android.Resource.Attribute.StatePressed }] = VirtualView!.ButtonPressedColor,
            [new int[] { -Android.Resource.Attribute.StateEnabled, -Android.Resource.Attribute.StateChecked }] = VirtualView!.ButtonDisabledColor,
            [new int[] { -Android.Resource.Attribute.StateEnabled, Android.Resource.Attribute.StateChecked }] = VirtualView!.ButtonCheckedDisabledColor,
            [new int[] { Android.Resource.Attribute.StateEnabled, Android.Resource.Attribute.StateChecked }] = VirtualView!.ButtonCheckedColor,
            [new int[] { Android.Resource.Attribute.StateEnabled, -Android.Resource.Attribute.StateChecked }] = VirtualView!.ButtonColor,
        };

        (PlatformView as AppCompatCheckBox)!.SupportButtonTintList =
        (ColorStateList)tintList;

    }
}
