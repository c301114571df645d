/*
 * Async contract taking only an optional cancellation token and returning no result value.
 */
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Wallet
{
    public interface IAddToWallet
    {
        Task ExecuteAsync(CancellationToken cancellationToken = default);
    }
}
