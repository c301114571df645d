/*
 * Async contract returning a boolean, with an optional cancellation token as its only input.
 */
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Wallet
{
    public interface ICheckWalletAvailability
    {
        Task<bool> ExecuteAsync(CancellationToken cancellationToken = default);
    }
}
