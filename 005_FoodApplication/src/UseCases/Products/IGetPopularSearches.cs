/*
 * Async contract returning a List of SearchSuggestionModel, the same entry type
 * IAutocompleteSearch returns; the token is optional.
 */
using Food.Definitions.Models.Products;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Products;

public interface IGetPopularSearches
{
    Task<List<SearchSuggestionModel>> ExecuteAsync(CancellationToken cancellationToken = default);
}
