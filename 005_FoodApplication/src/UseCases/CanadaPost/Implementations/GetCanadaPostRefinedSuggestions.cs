/*
 * Fetches narrower Canada Post suggestions for a given suggestion. Its ApiId and address count go
 * to the gateway inside the network service's retry wrapper on a background task, and the result
 * is never null.
 */
using Food.Definitions.Gateways.CanadaPost;
using Food.Definitions.Models.CanadaPost;
using JalbeRa;

namespace Food.Application.UseCases.CanadaPost.Implementations
{
    [ImplementationOf(typeof(IGetCanadaPostRefinedSuggestions))]
    public class GetCanadaPostRefinedSuggestions : IGetCanadaPostRefinedSuggestions
    {
        private static ICanadaPostGateway _api => DependencyService.Get<ICanadaPostGateway>();
        private static JalbeRa.Services.INetworkService _network => DependencyService.Get<JalbeRa.Services.INetworkService>();

        public Task<List<CanadaPostSuggestion>> ExecuteAsync(CanadaPostRefinedSearchSuggestion refinedSearchSuggestion, CancellationToken cancellationToken = default(CancellationToken))
        {
            return Task.Run(async () =>
            {
                List<CanadaPostSuggestion> result = null;
                await _network.RetryIfNeededAsync(async () =>
                {
                    // The value from GetAddressCount on the input suggestion is sent as the
                    // gateway's second argument, next to the ApiId.
                    var res = await _api.GetRefinedSuggestionsAsync(refinedSearchSuggestion.ApiId, refinedSearchSuggestion.GetAddressCount());
                    result = res;
                }, cancellationToken);

                // A null here, whether the gateway returned null or nothing was ever assigned,
                // becomes an empty list, so callers can enumerate without checking.
                return result ?? new List<CanadaPostSuggestion>();
            });
        }
    }
}
