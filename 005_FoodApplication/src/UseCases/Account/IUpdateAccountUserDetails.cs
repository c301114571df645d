/*
 * Async contract with no inputs that returns a tuple pairing a UserViewModel with a
 * MinimalStoreModel.
 */
using Food.Application.ViewModels.User;
using Food.Definitions.Models.Stores;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Account;

public interface IUpdateAccountUserDetails
{
    Task<(UserViewModel userViewModel, MinimalStoreModel userRecommendedStore)> ExecuteAsync();
}
