using Food.Definitions.Models.CanadaPost;
using Food.Definitions.Models.Cards;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Definitions.Gateways.CanadaPost;

/// <summary>
/// Canada Post's address completion service.
/// </summary>
public interface ICanadaPostGateway
{
    /// <summary>
    /// Suggestions for what the user typed: addresses, or groups of addresses to refine.
    /// </summary>
    Task<List<CanadaPostSuggestion>> GetSuggestionsAsync(string input, int maxSuggestions = 7, CancellationToken cancellationToken = default);

    /// <summary>
    /// The addresses inside a group that an earlier suggestion named (input is its ApiId).
    /// </summary>
    Task<List<CanadaPostSuggestion>> GetRefinedSuggestionsAsync(string input, int maxSuggestions, CancellationToken cancellationToken = default);

    Task<CardAddressModel> GetAddressAsync(string suggestionId, CancellationToken cancellationToken = default);
}
