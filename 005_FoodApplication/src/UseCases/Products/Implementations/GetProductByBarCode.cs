/*
 * Looks up a product by a scanned barcode value and turns it into a view model. The store comes
 * from the cached user, the province comes from that store, and the API gateway call runs through
 * RetryIfNeededAsync on the thread pool.
 */
using Food.Application.Caches;
using Food.Application.ViewModels.Products;
using Food.Definitions.Enums;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Products;
using Microsoft.Maui.Controls;
using JalbeRa.Services;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Products.Implementations;

public class GetProductByBarCode : IGetProductByBarCode
{
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();

    private static IApiGateway _apiGateway => DependencyService.Get<IApiGateway>();

    private static INetworkService _networkService => DependencyService.Get<INetworkService>();

    public async Task<ProductViewModel?> ExecuteAsync(string barCodeValue, bool allowVariantButton = true, CancellationToken cancellationToken = default)
    {
        return await Task.Run(async () =>
        {
            // Approved users are served from their preferred store; any other authentication
            // status falls back to the context store.
            var store = _userCache.User.AuthenticationStatus == AuthenticationStatus.Approved
                ? _userCache.User.PreferredStore
                : _userCache.User.ContextStore;

            // Any province other than Quebec is sent as Ontario.
            var product = await _networkService.RetryIfNeededAsync(() => _apiGateway.GetProductByBarCodeAsync(barCodeValue, store.Province == ProvinceEnum.Quebec ? ProvinceEnum.Quebec : ProvinceEnum.Ontario, cancellationToken), cancellationToken);

            return product == null ? null : await ProductViewModel.FromModel(product, allowVariantButton);
        });
    }
}
