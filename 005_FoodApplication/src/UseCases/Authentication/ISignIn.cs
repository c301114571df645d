/*
 * Async contract taking a LoadingViewModel and a runtime Type and returning a SignInViewModel; it
 * takes no cancellation token.
 */
using Food.Application.ViewModels.Authentication;
using System;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Authentication;

public interface ISignIn
{
    Task<SignInViewModel> ExecuteAsync(LoadingViewModel loadingViewModel, Type viewType);
}
