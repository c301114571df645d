/*
 * Turns taps on the view's two buttons into the OnTryAgain and OnCancel events for hosts to await;
 * each handler raises its event inside UseLockAsync, wrapped by HandleExceptionAsync, both
 * inherited from CustomContentView.
 */
using JalbeRa.Controls;
using JalbeRa.Definitions.Services;
using JalbeRa.Definitions.Extensions;
using Food.Pages;
using Food.Definitions.Enums;

namespace Food.Views;

public partial class ErrorView : CustomContentView
{
    public event AsyncHandler? OnCancel;
    public event AsyncHandler? OnTryAgain;

    public ErrorView()
    {
        InitializeComponent();
    }

    /// <summary>
    /// async void fits the Clicked event signature, so no caller awaits this handler.
    /// </summary>
    private async void TryAgainButton_Clicked(object sender, EventArgs args)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                await OnTryAgain.InvokeAsync();
            });
        });
    }

    private async void CancelButton_Clicked(object sender, EventArgs args)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                await OnCancel.InvokeAsync();
            });
        });
    }
}
