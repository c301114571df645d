/*
 * Async contract turning a StoreViewModel into a StoreShelftItemViewModel; it cannot be cancelled.
 */
using Food.Application.ViewModels.Stores;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Stores;
public interface ILoadStoreData
{
    Task<StoreShelftItemViewModel> ExecuteAsync(StoreViewModel cachedStore);
}
