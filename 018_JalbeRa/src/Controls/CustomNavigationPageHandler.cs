/*
 * Android navigation handler that styles the MaterialToolbar inside the app bar layout from
 * CustomNavigationPage properties. On connect it hooks the toolbar's ChildViewAdded event so image
 * buttons are tinted as they appear, then applies the overflow menu tint and the shadow elevation.
 * On disconnect it unhooks the event. Property changes come in through OnPropertyChanged, which
 * reapplies only the menu tint and the shadow.
 */
using Android.Graphics;
using Microsoft.Maui.Handlers;
using Microsoft.Maui.Platform;
using Google.Android.Material.AppBar;
using Microsoft.Maui.Controls.Compatibility.Platform.Android;
using JalbeRa.Extensions;
using JalbeRa.Helpers;
using AndroidX.AppCompat.Widget;

namespace JalbeRa.Controls;

public class CustomNavigationPageHandler : NavigationViewHandler
{
    protected void HandleException(Action action) => HandlerHelper.HandleException<ViewHandler>(this, action);

    /// <summary>
    /// Null when the connected view is not a CustomNavigationPage; the update methods read it
    /// inside HandleException.
    /// </summary>
    protected CustomNavigationPage VirtualView => base.VirtualView as CustomNavigationPage;

    public CustomNavigationPageHandler() : base()
    {
    }

    /// <summary>
    /// Looked up again from the current activity on each access, so connect and disconnect each act
    /// on the toolbar found at that moment; it is null when the resource id is not positive.
    /// </summary>
    protected AndroidX.AppCompat.Widget.Toolbar CurrentToolbar
    {
        get
        {
            var navigationAppBarId = _Microsoft.Android.Resource.Designer.Resource.Id.navigationlayout_appbar;
            return navigationAppBarId > 0 ? Microsoft.Maui.ApplicationModel.Platform.CurrentActivity.FindViewById<Android.Widget.LinearLayout>(navigationAppBarId).GetFirstChildOfType<MaterialToolbar>() : null;
        }
    }

    protected override void ConnectHandler(Android.Views.View platformView)
    {
        base.ConnectHandler(platformView);
        var currentToolbar = CurrentToolbar;
        // Subscribing before the updates means buttons that the toolbar adds after connect still
        // get the icon tint.
        if (currentToolbar != null)
            currentToolbar.ChildViewAdded += CurrentToolbar_ChildViewAdded;
        UpdateNavigationBarToolbarItemMenu();
        UpdateNavigationShadow();
    }

    protected override void DisconnectHandler(Android.Views.View platformView)
    {
        base.DisconnectHandler(platformView);
        var currentToolbar = CurrentToolbar;
        if (currentToolbar != null)
            currentToolbar.ChildViewAdded -= CurrentToolbar_ChildViewAdded;
    }

    /// <summary>
    /// Icon color changes are not handled here; that tint is applied only when an image button is
    /// added.
    /// </summary>
    public void OnPropertyChanged(string propertyName = null)
    {
        switch (propertyName)
        {
            case nameof(CustomNavigationPage.Android_NavigationBarToolbarItemMenuColor):
                UpdateNavigationBarToolbarItemMenu();
                break;
            case nameof(CustomNavigationPage.NavigationBarHasShadow):
            case nameof(CustomNavigationPage.Android_NavigationBarShadowElevation):
                UpdateNavigationShadow();
                break;
        }
    }

    protected void CurrentToolbar_ChildViewAdded(object sender, Android.Views.ViewGroup.ChildViewAddedEventArgs e)
    {
        HandleException(() =>
        {
            // Only AppCompatImageButton children get the filter; SrcAtop keeps the image's shape
            // and paints it in NavigationBarNavigationIconColor.
            if (e.Child is AppCompatImageButton imageButton)
            {
                var porterDuffColorFilter = new PorterDuffColorFilter(VirtualView.NavigationBarNavigationIconColor.ToAndroid(), PorterDuff.Mode.SrcAtop);
                imageButton.SetColorFilter(porterDuffColorFilter);
            }
        });
    }


    protected void UpdateNavigationBarToolbarItemMenu()
    {
        HandleException(() =>
        {
            CurrentToolbar.OverflowIcon.SetTint(VirtualView.Android_NavigationBarToolbarItemMenuColor.ToAndroid());
        });
    }

    protected void UpdateNavigationShadow()
    {
        HandleException(() =>
        {
            // With the shadow off the elevation is 0; otherwise the dp value, 6 by default, goes
            // through HandlerHelper.DpToPixels first.
            CurrentToolbar.Elevation = VirtualView.NavigationBarHasShadow ? (float)HandlerHelper.DpToPixels(VirtualView.Android_NavigationBarShadowElevation) : 0;
        });
    }
}
