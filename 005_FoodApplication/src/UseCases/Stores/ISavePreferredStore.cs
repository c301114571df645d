/*
 * Async contract receiving one StoreViewModel and returning no result; it cannot be cancelled.
 */
using Food.Application.ViewModels.Stores;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Stores;
public interface ISavePreferredStore
{
    Task ExecuteAsync(StoreViewModel store);
}
