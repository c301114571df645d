using Food.Application.ViewModels.User;
using Food.Definitions.Enums;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.Stores;

namespace Food.Application.Caches;

/// <summary>
/// Interface for the user Local Cache
/// </summary>
public partial interface IUserCache
{
}
