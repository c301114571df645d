/*
 * Async contract mapping a CanadaPostRefinedSearchSuggestion to a mutable List of
 * CanadaPostSuggestion entries, taking an optional cancellation token.
 */
using Food.Definitions.Models.CanadaPost;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.CanadaPost;

public interface IGetCanadaPostRefinedSuggestions
{
    Task<List<CanadaPostSuggestion>> ExecuteAsync(CanadaPostRefinedSearchSuggestion refinedSearchSuggestion, CancellationToken cancellationToken = default);
}
