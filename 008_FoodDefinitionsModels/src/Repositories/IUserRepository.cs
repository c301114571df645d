using Food.Definitions.Models.Account;
using System.Threading.Tasks;

namespace Food.Definitions.Repositories;

/// <summary>
/// The one signed-in user kept on the device.
/// </summary>
public interface IUserRepository
{
    Task<UserModel> GetAsync();
    Task SaveAsync(UserModel userModel);
    Task DeleteAsync();
}
