/*
 * Async contract taking a LoadingViewModel, a Type and a required token, and returning a
 * FingerprintAuthenticationResultStatus from JalbeRa.Definitions.Enums rather than a view model.
 */
using Food.Application.ViewModels.Authentication;
using JalbeRa.Definitions.Enums;
using System;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Biometric;

public interface IBiometricSignIn
{
    Task<FingerprintAuthenticationResultStatus> ExecuteAsync(LoadingViewModel loadingViewModel, Type viewType, CancellationToken cancellationToken);
}
