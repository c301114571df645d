/*
 * Turns a chosen Canada Post suggestion into a full card address. The suggestion's ApiId goes to
 * the gateway inside the network service's retry wrapper on a background task, and the method
 * returns whatever the lambda last assigned.
 */
using Food.Definitions.Gateways.CanadaPost;
using Food.Definitions.Models.Cards;
using Food.Definitions.Models.CanadaPost;
using JalbeRa;

namespace Food.Application.UseCases.CanadaPost.Implementations
{
    [ImplementationOf(typeof(IGetCanadaPostCompletedAddress))]
    public class GetCanadaPostCompletedAddress : IGetCanadaPostCompletedAddress
    {
        private static ICanadaPostGateway _api => DependencyService.Get<ICanadaPostGateway>();
        private static JalbeRa.Services.INetworkService _network => DependencyService.Get<JalbeRa.Services.INetworkService>();
        public Task<CardAddressModel> ExecuteAsync(CanadaPostResultSuggestion input, CancellationToken cancellationToken = default(CancellationToken))
        {
            return Task.Run(async () =>
            {
                // The lambda captures this variable, so each attempt overwrites it. Unlike the
                // suggestion use cases, there is no empty fallback, so a null can reach the
                // caller.
                CardAddressModel result = null;
                await _network.RetryIfNeededAsync(async () =>
                {
                    var res = await _api.GetAddressAsync(input.ApiId);
                    result = res;
                }, cancellationToken);
                return result;
            });
        }
    }
}
