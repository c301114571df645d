/*
 * Fetches a wallet pass from the API and hands it to the platform wallet. On iOS that is the pass
 * contents; on every other platform it is a pass URL whose last path segment is passed on. Each
 * fetch goes through the network service's retry helper with maxAttempts set to 5.
 */
namespace Food.Application.UseCases.Wallet.Implementation;

public class AddToWallet : IAddToWallet
{
    private static IApiGateway _apiGateway =>
        DependencyService.Get<IApiGateway>();
    private static INetworkService _networkService =>
        DependencyService.Get<INetworkService>();
    private static IWalletService _walletService =>
        DependencyService.Get<IWalletService>();
    private static IXamarijalbeRaDeviceInfoService _deviceInfo =>
        DependencyService.Get<IXamarijalbeRaDeviceInfoService>();

    public async Task ExecuteAsync(CancellationToken cancellationToken = default)
    {
        if(_deviceInfo.Platform == DevicePlatform.iOS)
        {
            var passBuffer = await _networkService.RetryIfNeededAsync(() => _apiGateway.GetApplePass(cancellationToken), maxAttempts: 5);

            // A null result ends the call with nothing added to the wallet.
            if (passBuffer is null)
                return;

            _walletService.AddCardIOS(passBuffer);
        }
        else
        {
            var passUrl = await _networkService.RetryIfNeededAsync(() => _apiGateway.GetGooglePassUrl(cancellationToken), maxAttempts: 5);

            if (string.IsNullOrEmpty(passUrl))
                return;

            // For example, a URL ending in "/save/abc" gives "abc", and a URL ending in a slash
            // gives an empty segment.
            var passQueryValue = passUrl.Split('/').Last();

            _walletService.AddCardAndroid(passQueryValue);
        }


    }

}
