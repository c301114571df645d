/*
 * Bottom-drawer page about camera permission, bound to itself; both button handlers run inside
 * HandleExceptionAsync, one closing the page, the other closing it and then opening the app's
 * system settings.
 */
using Food.Components;
using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Interfaces;

namespace Food.Pages;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class CameraPermissionRequiredPage : BottomDrawerPage
{
    public CameraPermissionRequiredPage ()
    {
        InitializeComponent();

        BindingContext = this;
    }

    private void ShowSettingsButton_Clicked(object sender, EventArgs e)
    {
        _ = HandleExceptionAsync(async () => {
            // Closing is awaited first, so the settings screen opens only after the drawer has
            // closed.
            await CloseAsync();
            AppInfo.ShowSettingsUI();
        });
    }

    private async void CloseButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () => {
            await CloseAsync();
        });
    }
}
