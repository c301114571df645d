/*
 * Activates biometry by passing the caller's cancellation token to the biometric user service's
 * activation call, which runs inside a Task.Run.
 */
using Food.Application.Services;
using JalbeRa;

namespace Food.Application.UseCases.Biometric.Implementations
{
    [ImplementationOf(typeof(IActivateBiometry))]
    public class ActivateBiometry : IActivateBiometry
    {
        /// <summary>
        /// This is looked up from DependencyService on every access and is not stored.
        /// </summary>
        private static IBiometricUserService _biometricUserService => DependencyService.Get<IBiometricUserService>();
        public async Task ExecuteAsync(CancellationToken cancellationToken)
        {
            await Task.Run(async () =>
            {
                await _biometricUserService.ActivateBiometryAsync(cancellationToken);
            });
        }
    }
}
