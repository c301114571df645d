/*
 * A checkbox view whose checked state is a two-way bindable bool, flipped by a click handler on a
 * button named InvisibleCaseButton. Each click runs inside the base class's HandleExceptionAsync
 * and UseLockAsync wrappers, toggles IsChecked, then awaits the Changed handlers alongside a
 * quarter-second delay.
 */
using JalbeRa.Controls;
using JalbeRa.Definitions.Extensions;
using JalbeRa.Definitions.Services;

using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;

namespace Food.Components;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class ValroliaCheckbox : CustomContentView
{
    /// <summary>
    /// Defaults to false, and TwoWay lets the toggle made by a click flow back to a bound source.
    /// </summary>
    public static readonly BindableProperty IsCheckedProperty =
        BindableProperty.Create(nameof(IsChecked), typeof(bool), typeof(ValroliaCheckbox), false, BindingMode.TwoWay);

    public bool IsChecked
    {
        get => (bool)GetValue(IsCheckedProperty);
        set => SetValue(IsCheckedProperty, value);
    }

    public static readonly BindableProperty ChildAutomationIdProperty =
        BindableProperty.Create(nameof(ChildAutomationId), typeof(string), typeof(ValroliaCheckbox), null, BindingMode.OneWay);

    public string ChildAutomationId
    {
        get => (string)GetValue(ChildAutomationIdProperty);
        set => SetValue(ChildAutomationIdProperty, value);
    }

    public event AsyncHandler<ValroliaCheckbox>? Changed;

    public ValroliaCheckbox()
    {
        InitializeComponent();
    }

    private async void InvisibleCaseButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // The value is flipped before Changed fires, so handlers see the new state.
                IsChecked = !IsChecked;

                // WhenAll keeps this step running for at least 0.25 seconds, even when the
                // handlers finish sooner.
                await Task.WhenAll(Changed.InvokeAsync(this),
                    Task.Delay(TimeSpan.FromSeconds(0.25)));
            });
        });
    }
}
