/*
 * Three button handlers each restyle the status bar by calling CustomApp.ConfigureStatusBarsAsync
 * with different arguments. Each call is wrapped in an async delegate and passed to
 * CustomContentPage.HandleExceptionAsync, which the async void handler awaits.
 */
using Microsoft.Maui.Graphics;
using JalbeRa.Controls;
using Colors = Microsoft.Maui.Graphics.Colors;

namespace Food.Pages.DebugPages.FeaturePages;

public partial class StatusBarPage
{
    public StatusBarPage()
    {
        InitializeComponent();

        BindingContext = this;
    }

    async void StatusBarRed_Clicked(object sender, System.EventArgs e) => await CustomContentPage.HandleExceptionAsync(async () => 
    {
        await CustomApp.ConfigureStatusBarsAsync(false, Color.FromArgb("#FF0000"), JalbeRa.Enums.StatusBarTextStyleEnum.LightContent);
    });

    /// <summary>
    /// This uses the same red bar and light text as the first handler, with white added as a fourth
    /// argument.
    /// </summary>
    async void StatusBarRedWhiteNavbar_Clicked(object sender, System.EventArgs e) => await CustomContentPage.HandleExceptionAsync(async () =>
    {
        await CustomApp.ConfigureStatusBarsAsync(false, Color.FromArgb("#FF0000"), JalbeRa.Enums.StatusBarTextStyleEnum.LightContent, Colors.White);
    });

    async void StatusBarTransparent_Clicked(object sender, System.EventArgs e) => await CustomContentPage.HandleExceptionAsync(async () =>
    {
        // Only this handler passes true as the first argument, together with a transparent fourth
        // color.
        await CustomApp.ConfigureStatusBarsAsync(true, Colors.White, JalbeRa.Enums.StatusBarTextStyleEnum.LightContent, Colors.Transparent);
    });
}
