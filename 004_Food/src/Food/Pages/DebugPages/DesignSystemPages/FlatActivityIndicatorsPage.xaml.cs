/*
 * Demo page for two flat activity indicators: when it appears it starts both, and a button runs a
 * five-second cancellable delay inside the page's loading and exception wrappers to show the
 * manual indicator.
 */
using System.Threading.Tasks;
using Microsoft.Maui.Controls;
using JalbeRa.Controls;
using JalbeRa;
using JalbeRa.Extensions;

namespace Food.Pages.DebugPages.DesignSystemPages;

public partial class FlatActivityIndicatorsPage : BaseComponentPage
{
    public FlatActivityIndicatorsPage()
    {
        InitializeComponent();

        BindingContext = this;
    }

    protected override async Task OnCustomAppearing()
    {
        // Started without awaiting, so both indicators begin together.
        FadedIndicator.EnableAsync(_cancellationToken);
        CrispIndicator.EnableAsync(_cancellationToken);

        await Task.CompletedTask;
    }

    private async void TriggerManualIndicatorButton_Clicked(object sender, System.EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLoadingAsync(async () =>
            {
                await Task.Delay(System.TimeSpan.FromSeconds(5), _cancellationToken);
            });
        });
    }
}
