/*
 * Loads the secondary button samples from the XAML, with the page as its own binding context. Each
 * of the two loading buttons runs its handler inside UseLockAsync, attaches its matching activity
 * indicator through UseIndicatorAsync, then waits 1.5 seconds before the returned handle is
 * disposed.
 */
using Food.Definitions;
using JalbeRa.Controls;

namespace Food.Pages.DebugPages.DesignSystemPages;

public partial class SecondaryButtonsPage : BaseComponentPage
{

    public SecondaryButtonsPage()
    {
        this.InitializeComponent();
        BindingContext = this;
    }

    private async void LoadingTestLightButton_Clicked(object sender, EventArgs e)
    {
        await UseLockAsync(async () =>
        {
            // With await using, the handle is disposed asynchronously only when the lambda
            // returns, so it stays alive through the delay below.
            await using var x = await LoadingTestLightButton.UseIndicatorAsync(LoadingTestLightButtonActivityIndicator);

            await Task.Delay(TimeSpan.FromSeconds(1.5));
        });

    }

    private async void LoadingTestDarkButton_Clicked(object sender, EventArgs e)
    {
        await UseLockAsync(async () =>
        {
            await using var x = await LoadingTestDarkButton.UseIndicatorAsync(LoadingTestDarkButtonActivityIndicator);

            await Task.Delay(TimeSpan.FromSeconds(1.5));
        });
    }
    
}
