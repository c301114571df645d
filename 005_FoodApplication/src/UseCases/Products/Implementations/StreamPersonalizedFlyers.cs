/*
 * Streams personalized flyer products page by page, fetching each page from the API gateway on the
 * thread pool through RetryIfNeededAsync. It yields a view model per product, so consumers receive
 * items before later pages load.
 */
using Food.Application.ViewModels.Products;
using Food.Definitions.Gateways;
using JalbeRa.Services;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Products.Implementations;

public class StreamPersonalizedFlyers : IStreamPersonalizedFlyers
{
    private static IApiGateway _apiGateway => Microsoft.Maui.Controls.DependencyService.Get<IApiGateway>();

    private static INetworkService _networkService => Microsoft.Maui.Controls.DependencyService.Get<INetworkService>();

    public async IAsyncEnumerable<ProductViewModel> ExecuteAsync(int pageSize = 24, [EnumeratorCancellation] CancellationToken cancellationToken = default)
    {
        // Pages are 1-based: with pageSize 24, calls ask for page 1, then page 2, and so on.
        int pageIndex = 1;
        bool hasMore;

        do
        {
            var (products, hasMoreFromGateway) = await Task.Run(() => _networkService.RetryIfNeededAsync(async () =>
            {

                var result = await _apiGateway.GetPersonalizedFlyersAsync(
                    pageSize,
                    pageIndex,
                    cancellationToken
                );

                pageIndex++;

                return result;

            }, cancellationToken));

            hasMore = hasMoreFromGateway;

            // An empty or null page ends the stream even when the gateway reported more pages;
            // otherwise the gateway's flag decides whether the loop fetches again.
            if (products is null || !products.Any())
                yield break;

            foreach (var item in products)
            {
                var product = await ProductViewModel.FromModel(item, true);
                yield return product;
            }

        } while (hasMore);
    }
}
