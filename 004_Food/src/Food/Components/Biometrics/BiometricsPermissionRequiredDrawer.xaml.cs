/*
 * Bottom drawer code-behind that binds its stack layout to itself. One button opens the app's page
 * in system settings and another closes the drawer, with each handler's exceptions routed through
 * CustomContentView's handlers.
 */
using JalbeRa.Controls;

namespace Food.Components.Biometrics;

public partial class BiometricsPermissionRequiredDrawer : BottomDrawer
{
    public BiometricsPermissionRequiredDrawer()
    {
        InitializeComponent();
        BiometricsPermissionRequiredDrawerStackLayout.BindingContext = this;
    }

    private void ShowSettingsButton_Clicked(object sender, EventArgs e)
    {
        CustomContentView.HandleException(() => AppInfo.ShowSettingsUI());
    }

    private async void CloseButton_Clicked(object sender, EventArgs e)
    {
        await CustomContentView.HandleExceptionAsync(async () => await CloseAsync());
    }
}
