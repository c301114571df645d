/*
 * Async contract with the same inputs as ISignIn, a LoadingViewModel and a Type, but returning a
 * SignUpViewModel.
 */
using Food.Application.ViewModels.Authentication;
using System;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Authentication;

public interface ISignUp
{
    Task<SignUpViewModel> ExecuteAsync(LoadingViewModel loadingViewModel, Type viewType);
}
