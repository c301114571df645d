/*
 * Disables biometric sign-in by handing the call, with its cancellation token, to the biometric
 * user service on a thread-pool task.
 */
using Food.Application.Services;
using Microsoft.Maui.Controls;

namespace Food.Application.UseCases.Biometric.Implementations;

public class DisableBiometry : IDisableBiometry
{
    private static IBiometricUserService _biometricUserService => DependencyService.Get<IBiometricUserService>();

    public async Task ExecuteAsync(CancellationToken cancellationToken)
        => await Task.Run(async () => await _biometricUserService.DisableBiometryAsync(cancellationToken));
}
