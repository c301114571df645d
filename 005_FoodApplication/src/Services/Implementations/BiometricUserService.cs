/*
 * Turns biometric sign-in on and off for the current user and keeps a per-user biometric record in
 * step. Activation checks the user's biometrics on the main thread, creates a device id and key
 * pair, and registers the public key with the API. It then writes the device id, user id and
 * private key to secure storage. Deactivation undoes this and marks the user as having refused.
 * The user id in secure storage keys every lookup here: while it is absent, reads return null or
 * false, and lock, unlock and remove do nothing.
 */
using System;
using System.Threading;
using System.Threading.Tasks;
using Food.Application.Caches;
using Food.Application.Helpers;
using Food.Application.ViewModels.Biometric;
using Food.Definitions.Constants;
using Food.Definitions.Enums;
using Food.Definitions.Exceptions;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Biometric;
using Food.Definitions.Repositories;
using Food.Resources;
using Food.Services.EnvironmentConfigs;
using Newtonsoft.Json;
using JalbeRa.Definitions.Models;
using JalbeRa.Services;
using JalbeRa.Services.Xamarin.Essentials;
using JalbeRa.Definitions.Enums;
using AuthenticationType = Food.Definitions.Enums.AuthenticationType;
using Microsoft.Maui.Controls;

namespace Food.Application.Services.Implementations
{
    public class BiometricUserService : IBiometricUserService
    {
        /// <summary>
        /// Each of these properties calls DependencyService.Get on every access, so nothing is
        /// captured when the service is constructed.
        /// </summary>
        private static IXamarijalbeRaSecureStorageService _secureStorageService => DependencyService.Get<IXamarijalbeRaSecureStorageService>();
        private static IXamarijalbeRaDeviceInfoService _deviceInfo => DependencyService.Get<IXamarijalbeRaDeviceInfoService>();
        private static ICryptographyService _cryptographyService => DependencyService.Get<ICryptographyService>();
        private static IBiometricUserRepository _biometricUserRepository => DependencyService.Get<IBiometricUserRepository>();
        private static IBiometricService _biometricService => DependencyService.Get<IBiometricService>();
        private static IUserRepository _userRepository => DependencyService.Get<IUserRepository>();
        private static IUserCache _userCache => DependencyService.Get<IUserCache>();
        private static IEnvironmentConfigsService _env => DependencyService.Get<IEnvironmentConfigsService>();

        private static IBiometricService _biometricsService => DependencyService.Get<IBiometricService>();
        private static IApiGateway _biometricApiGateway => DependencyService.Get<IApiGateway>();
        private static INetworkService _networkService => DependencyService.Get<INetworkService>();
        private static IThreadService _threadService => DependencyService.Get<IThreadService>();
        private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();

        public async Task<BiometricUserModel> GetActiveBiometricUserAsync()
        {
            // The stored user id is only written by ActivateBiometryAsync and removed by
            // DisableBiometryAsync, so a null result here means biometrics are not active on this
            // device.
            string userId = await _secureStorageService.GetAsync(StorageKeys.UserId);
            if (string.IsNullOrWhiteSpace(userId))
            {
                return null;
            }

            return await _biometricUserRepository.GetAsync(userId);
        }

        public async Task SaveCurrentUserAsBiometricUserAsync()
        {
            // The record is keyed by the repository user's Id. ActivateBiometryAsync stores
            // _userCache.Id as the active id, so the two are expected to match for
            // GetActiveBiometricUserAsync to find this record.
            var user = await _userRepository.GetAsync();
            if (user != null)
            {
                var biometricUser = new BiometricUserModel
                {
                    Id = user.Id,
                    FirstName = user.FirstName,
                    LastName = user.LastName
                };

                await _biometricUserRepository.SaveAsync(biometricUser);
            }
        }

        public async Task RemoveActiveBiometricUserAsync()
        {
            var userId = await _secureStorageService.GetAsync(StorageKeys.UserId);
            if (!string.IsNullOrWhiteSpace(userId))
            {
                await _biometricUserRepository.DeleteAsync(userId);
            }
        }

        public async Task SetBiometricRefusedAsync(string userId)
        {
            if (string.IsNullOrWhiteSpace(userId))
            {
                throw new Exception("UserId should not be empty");
            }

            // Builds a fresh model holding only Id and RefusedOnce rather than loading and
            // updating the stored record.
            var biometricUser = new BiometricUserModel
            {
                Id = userId,
                RefusedOnce = true
            };

            await _biometricUserRepository.SaveAsync(biometricUser);
        }

        public async Task<bool> IsBiometricRefusedAsync(string userId)
        {
            if (string.IsNullOrWhiteSpace(userId))
            {
                return false;
            }

            // A user with no biometric record counts as not having refused, so
            // TryEnableBiometricAsync may still prompt them.
            var user = await _biometricUserRepository.GetAsync(userId);

            if (user == null)
            {
                return false;
            }

            return user.RefusedOnce;
        }

        public async Task LockBiometricsAsync()
        {
            var userId = await _secureStorageService.GetAsync(StorageKeys.UserId);
            if (!string.IsNullOrWhiteSpace(userId))
            {
                // The flag is set on the loaded record and saved back, so the other stored fields
                // are kept.
                var biometricUser = await _biometricUserRepository.GetAsync(userId);
                if (biometricUser != null)
                {
                    biometricUser.BiometricsLocked = true;
                    await _biometricUserRepository.SaveAsync(biometricUser);
                }
            }
        }

        public async Task UnlockBiometricsAsync()
        {
            var userId = await _secureStorageService.GetAsync(StorageKeys.UserId);
            if (!string.IsNullOrWhiteSpace(userId))
            {
                var biometricUser = await _biometricUserRepository.GetAsync(userId);
                if (biometricUser != null)
                {
                    biometricUser.BiometricsLocked = false;
                    await _biometricUserRepository.SaveAsync(biometricUser);
                }
            }
        }
        
        public async Task ToggleEnabledAsync(Type viewType, BiometricSettingsViewModel biometricSettings, CancellationToken cancellationToken = default)
        {
            // The current Enabled value decides the direction: enabled means this call switches
            // biometrics off, otherwise it prompts and switches them on.
            if (biometricSettings.Enabled)
            {
                // Deactivate biometrics.
                await DisableBiometryAsync(cancellationToken);
                
                biometricSettings.ActiveBiometricsUser = null;
                _trackingService.TrackBiometricsDeactivated(viewType);
            }
            else
            {
                // Activate biometrics
                var biometricType = await BiometricTypeTextHelper.GetAuthenticationTypeText();
                
                // The authentication prompt has to run on the main thread, so its result is
                // captured through this local by the lambda and read once the invocation
                // completes.
                FingerprintAuthenticationResult result = null;
                await _threadService.InvokeOnMainThreadAsync(async () =>
                {
                    result = await _biometricService.AuthenticateAsync(new AuthenticationRequestConfiguration(
                        string.Format(GenericTextResource.Biometrics_Authenticate_Title, biometricType),
                        string.Format(GenericTextResource.Biometrics_Authenticate_Reason, biometricType)), cancellationToken);
                });

                // A failed or cancelled prompt marks the user as refused, which stops
                // TryEnableBiometricAsync from prompting again.
                if (result.Authenticated)
                {
                    // Activate biometric.
                    await ActivateBiometryAsync(cancellationToken);
                    _biometricService.SaveBiometricState();
                    // Read back after activation because ActivateBiometryAsync has just written
                    // the user id that this lookup uses.
                    var activeBiometricUser = await GetActiveBiometricUserAsync();
                    biometricSettings.ActiveBiometricsUser = activeBiometricUser != null ? new BiometricUserViewModel(activeBiometricUser) : null;
                    _trackingService.TrackBiometricsActivation(viewType);
                }
                else
                {
                    await SetBiometricRefusedAsync(_userCache.Id);
                }
            }
        }

        public async Task<BiometricSettingsViewModel> GetBiometricSettings()
        {
            // Maps device support to settings. Available passes the stored active user and refusal
            // flag. NoApi and NoSensor pass false for both boolean arguments with no user. Any
            // other state passes true first and false last, with no user.
            var availability = await _biometricsService.GetAvailabilityAsync(false);

            switch (availability)
            {
                case FingerprintAvailability.Available:
                    BiometricUserModel biometricUser = await GetActiveBiometricUserAsync();
                    bool isBiometricRefused = await IsBiometricRefusedAsync(_userCache.Id);
                    return new BiometricSettingsViewModel(true,
                        biometricUser, isBiometricRefused,
                        true);
                case FingerprintAvailability.NoApi:
                case FingerprintAvailability.NoSensor:
                    return new BiometricSettingsViewModel(false,
                        null,
                        false,
                        false);
                default:
                    return new BiometricSettingsViewModel(true,
                        null,
                        false,
                        false);
            }
        }

        public async Task TryEnableBiometricAsync(Type viewType, CancellationToken cancellationToken = default)
        {
            // The environment switch turns the whole automatic prompt off.
            if (!_env.EnableBiometry)
            {
                return;
            }

            // The settings are read before the unlock, so the checks below use the state as it was
            // on entry.
            var biometricSettings = await GetBiometricSettings();
            await UnlockBiometricsAsync();
            // Prompts only when the device supports biometrics, they are not already on and the
            // user has not refused. Example: Available true, Enabled false, RefusedOnce true skips
            // the prompt.
            if (biometricSettings.Available
                && !biometricSettings.Enabled
                && !biometricSettings.RefusedOnce)
            {
                await ToggleEnabledAsync(viewType, biometricSettings);
            }
        }

        public async Task DisableBiometryAsync(CancellationToken cancellationToken = default)
        {
            var deviceId = await _secureStorageService.GetAsync(StorageKeys.DeviceId);

            // The server-side device registration is removed before local state, using the device
            // id that is about to be deleted from storage.
            await _networkService.RetryIfNeededAsync(async () =>
            {
                await _biometricApiGateway.RemoveDeviceAsync(deviceId, cancellationToken: cancellationToken);
            });

            // Marking the user as refused keeps TryEnableBiometricAsync from offering biometrics
            // again after a deliberate switch-off.
            await SetBiometricRefusedAsync(_userCache.Id);

            // Removing UserId makes GetActiveBiometricUserAsync return null from now on, and
            // removing PrivateKey discards the key pair registered with the server.
            _secureStorageService.Remove(StorageKeys.DeviceId);
            _secureStorageService.Remove(StorageKeys.UserId);
            _secureStorageService.Remove(StorageKeys.PrivateKey);

            await _userCache.UpdateAuthenticationTypeAsync(AuthenticationType.Password);
        }

        public async Task ActivateBiometryAsync(CancellationToken cancellationToken = default)
        {
            var deviceName = _deviceInfo.Name;
            // A new random device id is created on each activation, so each activation registers a
            // new device.
            var deviceId = Guid.NewGuid().ToString();

            // Generates an elliptic-curve key pair on the secp521r1 curve. Only the public half is
            // sent to the server, and the private half stays in secure storage.
            var keyPairModel = _cryptographyService.AsymmetricGetKey("SecP521r1");
            var publicKey = keyPairModel.PublicKey;
            var privateKey = keyPairModel.PrivateKey;

            // Local storage is written only after registration returns. If it throws, no device
            // id, user id or key is stored and the authentication type is unchanged.
            await _networkService.RetryIfNeededAsync(async () =>
            {
                await _biometricApiGateway.RegisterDeviceAsync(deviceId, deviceName, publicKey, cancellationToken: cancellationToken);
            }, cancellationToken);
            await SaveCurrentUserAsBiometricUserAsync();
            await _secureStorageService.SetAsync(StorageKeys.DeviceId, deviceId);
            // The stored user id is what every later lookup in this class reads.
            await _secureStorageService.SetAsync(StorageKeys.UserId, _userCache.Id);
            await _secureStorageService.SetAsync(StorageKeys.PrivateKey, privateKey);

            await _userCache.UpdateAuthenticationTypeAsync(AuthenticationType.Biometrics);
        }
    }
}
