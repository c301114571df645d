/*
 * Adds a read-write store name to the partial store cache.
 */
namespace Food.Application.Caches;

public partial interface IStoreCache
{
    string OldStoreName { get; set; }
}
