/*
 * Holds a single settable old store name as a plain property.
 */
namespace Food.Application.Caches.Implementations;

using Food.Application.ViewModels.Stores;

public class StoreCache : IStoreCache
{
    public string OldStoreName { get; set; } = "";
}
