/*
 * Async contract turning a free-text input string into a List of CanadaPostSuggestion entries,
 * with an optional cancellation token.
 */
using Food.Definitions.Models.CanadaPost;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.CanadaPost;

public interface IGetCanadaPostSuggestions
{
    Task<List<CanadaPostSuggestion>> ExecuteAsync(string input, CancellationToken cancellationToken = default);
}
