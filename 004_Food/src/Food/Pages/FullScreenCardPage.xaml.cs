/*
 * Shows a card full screen at a fixed rotation. The constructor turns the requested device
 * rotation into a platform-specific angle and binds the page to itself so its XAML can read that
 * angle. Screen brightness is maxed while the page is visible and restored when it leaves, and on
 * iOS the status bar gets a white background with dark text.
 */
using JalbeRa;
using JalbeRa.Controls;
using JalbeRa.Services;
using Food.Resources;
using JalbeRa.Definitions.Enums;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Devices;
using Microsoft.Maui.Controls.Xaml;
using Microsoft.Maui.Graphics;

namespace Food.Pages;


[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class FullScreenCardPage : CustomContentPage, IHandleStatusBars
{
	/// <summary>
	/// Resolved through DependencyService on every access rather than cached.
	/// </summary>
	private static IBrightnessService _brightness => DependencyService.Get<IBrightnessService>();

	public FullScreenCardPage(DeviceRotation rotation)
	{
        // Set before the XAML loads and before BindingContext is assigned, so the bindings read
        // the final angle.
        SetCardOrientation(rotation);

		InitializeComponent();

		BindingContext = this;
	}

    protected override Task OnCustomAppearing()
    {
		HandleException(() =>
		{
			// set brightness 100 %
			_brightness.SetMaxBrightness();
		});
		return Task.CompletedTask;
	}

    public DeviceRotation CurrentCardRotation { get; private set; }

    protected override Task OnCustomDisappearing()
    {
		HandleException(() =>
		{
			// Undoes the SetMaxBrightness call made in OnCustomAppearing.
			_brightness.RestoreBrightness();
		});
		return Task.CompletedTask;
	}

    public async Task SetupStatusBars()
    {
		await HandleExceptionAsync(async () =>
		{

            if (DeviceInfo.Platform == DevicePlatform.iOS)
            {
                    await CustomApp.ConfigureStatusBarsAsync(false, Colors.White, JalbeRa.Enums.StatusBarTextStyleEnum.Dark, null);
                
            }
        });
	}
    public void SetCardOrientation(DeviceRotation rotation)
    {
        CurrentCardRotation = rotation;
        // iOS and other platforms use mirrored angles: clockwise gives 90 on iOS but 270
        // elsewhere. Any other rotation value leaves RotationDegrees unchanged, though
        // CurrentCardRotation is still updated.
        switch (rotation)
        {
            case DeviceRotation.ClockwiseRotation:
                {
                    RotationDegrees =  DeviceInfo.Platform==DevicePlatform.iOS ? 90 : 270;
                    break;
                }
            case DeviceRotation.CounterclockwiseRotation:
                {
                    RotationDegrees = DeviceInfo.Platform==DevicePlatform.iOS ? 270 : 90;
                    break;
            }
        }
    }
    public int RotationDegrees
    {
        get => (int)GetValue(RotationDegreesProperty);
        set
        {
            SetValue(RotationDegreesProperty, value);
        }
    }

    /// <summary>
    /// OneWay binding, so XAML targets follow values set from code.
    /// </summary>
    public static readonly BindableProperty RotationDegreesProperty =
       BindableProperty.Create("RotationDegrees", typeof(int), typeof(FullScreenCardPage), null, BindingMode.OneWay);

}
