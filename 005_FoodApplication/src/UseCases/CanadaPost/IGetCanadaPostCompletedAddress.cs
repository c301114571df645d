/*
 * Async contract turning a CanadaPostResultSuggestion into a CardAddressModel, the address type
 * that both card-linking contracts accept.
 */
using Food.Definitions.Models.Cards;
using Food.Definitions.Models.CanadaPost;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.CanadaPost;

public interface IGetCanadaPostCompletedAddress
{
    Task<CardAddressModel> ExecuteAsync(CanadaPostResultSuggestion input, CancellationToken cancellationToken = default);
}
