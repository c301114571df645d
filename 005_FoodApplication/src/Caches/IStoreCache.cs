namespace Food.Application.Caches;

using Food.Application.ViewModels.Stores;

/// <summary>
/// Keeps the name of the previously selected store.
/// </summary>
public partial interface IStoreCache
{
}
