/*
 * Looks up Canada Post address suggestions for free-text input. The gateway call runs on a
 * background task inside the network service's retry wrapper, and an empty list comes back instead
 * of null.
 */
using Food.Definitions.Gateways.CanadaPost;
using Food.Definitions.Models.CanadaPost;
using JalbeRa;

namespace Food.Application.UseCases.CanadaPost.Implementations
{
    [ImplementationOf(typeof(IGetCanadaPostSuggestions))]
    public class GetCanadaPostSuggestions : IGetCanadaPostSuggestions
    {
        private static ICanadaPostGateway _api => DependencyService.Get<ICanadaPostGateway>();
        private static JalbeRa.Services.INetworkService _network => DependencyService.Get<JalbeRa.Services.INetworkService>();

        public Task<List<CanadaPostSuggestion>> ExecuteAsync(string input, CancellationToken cancellationToken = default(CancellationToken))
        {
            return Task.Run(async () =>
            {
                List<CanadaPostSuggestion> result = null;
                await _network.RetryIfNeededAsync(async () =>
                {
                    // A fixed 7 is the gateway's second argument. The token goes to both this call
                    // and the retry wrapper, so cancelling can stop either one.
                    result = await _api.GetSuggestionsAsync(input, 7, cancellationToken);
                }, cancellationToken);

                return result ?? new List<CanadaPostSuggestion>();
            });
        }
    }
}
