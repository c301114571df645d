/*
 * Shows a confirmation page after a card is linked and reports the user's answer either through an
 * optional TaskCompletionSource or by navigating. If a caller supplies the source, back completes
 * it with false and the button completes it with true, and the awaiting caller does any
 * navigation. Without a source, the button opens a new MasterPage on the Account tab.
 */
using Food.Components.Account;
using Food.Definitions.Enums;
using Food.Pages;
using Food.Resources;
using JalbeRa.Controls;

namespace Food.Views.AccountViews;

public partial class ConfirmationCardLinkPage_Dortevik : CustomContentPage
{
    private readonly TaskCompletionSource<bool> _tcs;

    /// <summary>
    /// Defaults to Step1 with one-way binding, so the progress bar shows the first enrollment step
    /// unless CurrentStep is set.
    /// </summary>
    private static readonly BindableProperty CurrentStepProperty =
        BindableProperty.Create(
            nameof(CurrentStep),
            typeof(DortevikProgramProgressBar.EnrollmentSteps),
            typeof(ConfirmationCardLinkPage_Dortevik),
            DortevikProgramProgressBar.EnrollmentSteps.Step1,
            BindingMode.OneWay);

    public ConfirmationCardLinkPage_Dortevik(TaskCompletionSource<bool> tcs = null)
	{
        _tcs = tcs;

        InitializeComponent();

        // The page is its own binding context, so XAML can bind to CurrentStep directly.
        BindingContext = this;
    }

    public DortevikProgramProgressBar.EnrollmentSteps CurrentStep
    {
        get => (DortevikProgramProgressBar.EnrollmentSteps)GetValue(CurrentStepProperty);
        set => SetValue(CurrentStepProperty, value);
    }

    protected override bool OnBackButtonPressed()
    {
        _tcs?.TrySetResult(false);
        // Returning true marks the back press as handled, so the page is never popped from here,
        // even when there is no completion source.
        return true;
    }

    private async void IUnderstandButton_Clicked(object sender, EventArgs e) =>
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                if (_tcs == null)
                {
                    MasterPage master = new MasterPage();

                    await master.SwitchToTabAsync(NavigationStackEnum.Account, true);

                    await App.NavigateToPageAsync(master);
                }
                else
                {
                    // A second click after the first has completed the task does nothing, because
                    // TrySetResult returns false instead of throwing.
                    _tcs?.TrySetResult(true);
                }
            });
        });
}
