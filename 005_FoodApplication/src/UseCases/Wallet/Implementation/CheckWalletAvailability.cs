/*
 * Reports whether the wallet service says a wallet is available; the check runs synchronously and
 * the returned task completes with its result.
 */
namespace Food.Application.UseCases.Wallet.Implementation;

public class CheckWalletAvailability : ICheckWalletAvailability
{
    private static IWalletService _walletService =>
        DependencyService.Get<IWalletService>();

    public async Task<bool> ExecuteAsync(CancellationToken cancellationToken = default)
    {
        var available = _walletService.CheckAvailability();

        return available;
    }
}
