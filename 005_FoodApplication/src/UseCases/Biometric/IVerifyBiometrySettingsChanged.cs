/*
 * Async contract returning a boolean, with a required cancellation token and no other input.
 */
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Biometric;

public interface IVerifyBiometrySettingsChanged
{
    Task<bool> ExecuteAsync(CancellationToken cancellationToken);
}
