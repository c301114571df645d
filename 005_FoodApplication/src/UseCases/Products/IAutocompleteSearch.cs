/*
 * Async contract turning one input string into a tuple of two lists, SearchSuggestionModel entries
 * and ProductViewModel suggestions; the cancellation token is required.
 */
using Food.Application.ViewModels.Products;
using Food.Definitions.Models.Products;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Products;

public interface IAutocompleteSearch
{
    Task<(List<SearchSuggestionModel> searchSuggestions, List<ProductViewModel> productSuggestions)> ExecuteAsync(string input, CancellationToken cancellationToken);
}
