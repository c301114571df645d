using Food.Definitions.Models.Biometric;
using System.Threading.Tasks;

namespace Food.Definitions.Repositories;

/// <summary>
/// Users who may sign in with biometrics on this device, by user id.
/// </summary>
public interface IBiometricUserRepository
{
    Task<BiometricUserModel?> GetAsync(string id);
    Task SaveAsync(BiometricUserModel profile);
    Task DeleteAsync(string id);
}
