/*
 * Shows a biometrics toggle only on devices that support it, reloading the settings from the
 * biometric user service each time the view appears. A click leads to one of three outcomes: a
 * drawer naming the user who already holds biometrics, a permission drawer, or the service
 * toggling the enabled state. The settings sit in a bindable property that the border binds to.
 */
using Food.Application.Services;
using Food.Application.ViewModels.Biometric;
using Microsoft.Maui.Controls;
using JalbeRa.Controls;
using System;
using System.Threading.Tasks;

namespace Food.Components.Biometrics;

public partial class BiometricsOption : CustomContentView
{
    /// <summary>
    /// The expression body resolves the service through DependencyService on every access, not once
    /// per view.
    /// </summary>
    private static IBiometricUserService _biometricUserService => DependencyService.Get<IBiometricUserService>();
	
	public BiometricsOption()
	{
		InitializeComponent();

        // Only the border binds to this view, so its bindings can reach BiometricSettings.
        BiometricsOptionBorder.BindingContext = this;
	}

    protected override async Task OnCustomAppearing()
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLoadingAsync(async () =>
            {
                BiometricSettings = await _biometricUserService.GetBiometricSettings();
                // When biometrics are unsupported, the whole view is hidden.
                IsVisible = BiometricSettings.Supported;
            });
        });
    }

    private async void ToggleBiometricsButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Unavailable settings are treated as held by another user, whose last name is
                // passed before the first name.
                if (!BiometricSettings.Available)
                {
                    await InnerNavigation.PushModalAsync(new BiometricsAlreadyActiveDrawer(BiometricSettings.ActiveBiometricsUser.LastName, BiometricSettings.ActiveBiometricsUser.FirstName));
                }

                else
                {
                    await UseLoadingAsync(async () =>
                    {
                        // If biometrics are supported but not yet activated, permission is
                        // requested instead of toggling.
                        if (BiometricSettings.Supported && !BiometricSettings.Activated)
                        {
                            await InnerNavigation.PushModalAsync(new BiometricsPermissionRequiredDrawer());
                        }

                        else
                        {
                            await _biometricUserService.ToggleEnabledAsync(GetType(), BiometricSettings, _cancellationToken);
                        }
                    });
                }
            });
        });
    }

    /// <summary>
    /// The default is a new view model, so BiometricSettings is not null before OnCustomAppearing
    /// loads the real settings.
    /// </summary>
    public static readonly BindableProperty BiometricSettingsProperty = BindableProperty.Create(nameof(BiometricSettings), typeof(BiometricSettingsViewModel), typeof(BiometricsOption), new BiometricSettingsViewModel(), defaultBindingMode: BindingMode.OneWay);
    public BiometricSettingsViewModel BiometricSettings
    {
        get => (BiometricSettingsViewModel)GetValue(BiometricSettingsProperty);
        set => SetValue(BiometricSettingsProperty, value);
    }
}
