/*
 * Handles the tie between a stored user and biometric sign-in: getting, saving and removing the
 * active biometric user, per-user refusal records, lock and unlock, and turning biometry on or
 * off. Every member returns a task, and the toggle and try-enable calls also take the calling
 * view's type.
 */
using Food.Application.ViewModels.Biometric;
using Food.Definitions.Models.Biometric;

namespace Food.Application.Services;

public interface IBiometricUserService
{
    /// <summary>
    /// All of these methods concern <see cref="IBiometricUserLocalServices" /> and <see cref="IUserLocalServices" />
    /// and not Biometrics in general.
    /// </summary>
    Task<BiometricUserModel> GetActiveBiometricUserAsync();

    Task SaveCurrentUserAsBiometricUserAsync();

    Task RemoveActiveBiometricUserAsync();

    /// <summary>
    /// Refusal is stored and queried by an explicit user id, while the save and remove calls act on
    /// the current or active user.
    /// </summary>
    Task SetBiometricRefusedAsync(string userId);

    Task<bool> IsBiometricRefusedAsync(string userId);

    Task LockBiometricsAsync();

    Task UnlockBiometricsAsync();

    /// <summary>
    /// Takes the settings view model as input, the same type that GetBiometricSettings returns.
    /// </summary>
    Task ToggleEnabledAsync(Type viewType, BiometricSettingsViewModel biometricSettings, CancellationToken cancellationToken = default);
    Task TryEnableBiometricAsync(Type viewType, CancellationToken cancellationToken = default);

   Task DisableBiometryAsync(CancellationToken cancellationToken = default);
   Task ActivateBiometryAsync(CancellationToken cancellationToken = default);

   Task<BiometricSettingsViewModel> GetBiometricSettings();
}
