/*
 * Async contract with a required cancellation token and no result value.
 */
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Stores;
public interface ILoadStores
{
    Task ExecuteAsync(CancellationToken cancellationToken);
}
