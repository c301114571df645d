/*
 * Checks whether the device's biometric enrolment changed while a biometric user is active, and if
 * so removes that user's stored credentials. It marks the user as biometric-refused and removes
 * the device id, user id and private key from secure storage. It then raises the
 * BiometrySettingsChanged event and returns true. Otherwise nothing changes and it returns false.
 */
using Food.Application.Services;
using Food.Definitions.Constants;
using Food.Services.Events;
using JalbeRa.Services;
using Microsoft.Maui.Controls;

namespace Food.Application.UseCases.Biometric.Implementations;

public class VerifyBiometrySettingsChanged : IVerifyBiometrySettingsChanged
{
    private static IXamarijalbeRaSecureStorageService _secureStorageService => DependencyService.Get<IXamarijalbeRaSecureStorageService>();
    private static IBiometricUserService _biometricUserService => DependencyService.Get<IBiometricUserService>();
    private static IBiometricService _biometricService => DependencyService.Get<IBiometricService>();
    protected static IEventsService _eventsService => DependencyService.Get<IEventsService>();


    public async Task<bool> ExecuteAsync(CancellationToken cancellationToken)
        => await Task.Run(async () =>
        {
            var activeBiometricUser = await _biometricUserService.GetActiveBiometricUserAsync();

            // Because of short-circuiting, the device settings are queried only when an active
            // biometric user exists.
            if (activeBiometricUser != null && _biometricService.HasBiometricSettingsChanged())
            {
                var deviceId = await _secureStorageService.GetAsync(StorageKeys.DeviceId);
                // The user id is read before the keys are removed, because
                // SetBiometricRefusedAsync needs it.
                var userId = await _secureStorageService.GetAsync(StorageKeys.UserId);
                await _biometricUserService.SetBiometricRefusedAsync(userId);

                _secureStorageService.Remove(StorageKeys.DeviceId);
                _secureStorageService.Remove(StorageKeys.UserId);
                _secureStorageService.Remove(StorageKeys.PrivateKey);

                // The event is raised only after secure storage has been cleared, so subscribers
                // see the keys already removed.
                _eventsService.BiometrySettingsChanged();

                return true;
            }

            return false;
        });
}
