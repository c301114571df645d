using Food.Application.ViewModels.Favourites;
using Food.Application.ViewModels.Products;
using Food.Definitions.Gateways;
using JalbeRa;
using JalbeRa.Services;
using System.Collections.ObjectModel;
using System.Runtime.CompilerServices;

namespace Food.Application.UseCases.Favourites.Implementations;

public class GetGroupedFavourites : IGetGroupedFavourites
{
    private static IApiGateway _api => DependencyService.Get<IApiGateway>();
    private static INetworkService _network => DependencyService.Get<INetworkService>();

    /// <summary>
    /// Yields one group per aisle as soon as its products are built, so callers can show aisles one
    /// by one.
    /// </summary>
    public async IAsyncEnumerable<CollapsibleAisleGroupViewModel> ExecuteAsync([EnumeratorCancellation] CancellationToken cancellationToken)
    {
        // A null result from the gateway is treated as no favourites, so nothing is yielded.
        var favourites = await _network.RetryIfNeededAsync(async () => await _api.GetFavouritesAsync(cancellationToken), cancellationToken) ?? [];

        // Aisles without products are skipped so no empty group is shown.
        foreach (var aisleGroup in favourites.Where(x => x.Products.Any()))
        {
            // Products of one aisle are built concurrently; Task.WhenAll keeps the input order, so
            // the aisle's product order is kept.
            // The gateway gives each favourite as (product, quantity, option code, entry number).
            var products = await Task.WhenAll(aisleGroup.Products?.Select(async p => new CheckableProductViewModel(await ProductViewModel.FromModel(p.Product, true), p.Item2, p.Item4, false)));
            yield return new CollapsibleAisleGroupViewModel(new ObservableCollection<CheckableProductViewModel>(products ?? []), aisleGroup.AisleName, true);
        }
    }
}
