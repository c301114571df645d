/*
 * Holds autocomplete results. GetSuggestions combines each suggestion's path with the web views
 * base into an absolute Uri, and returns an empty list when Suggestions is null.
 */
using Flurl;
using Food.Definitions.Models.Products;

namespace Food.Gateway.APIClient.Models.Products;

public class AutocompleteResponseApiModel
{
    public Dictionary<string, string>? Suggestions { get; set; }
    public ProductApiModel[]? Products { get; set; }
    public int NbrResults { get; set; }

    public List<SearchSuggestionModel> GetSuggestions(Uri webViewsBaseUrl) =>
        Suggestions?
            .Select(x => new SearchSuggestionModel(x.Key, new Uri(Url.Combine(webViewsBaseUrl.AbsoluteUri, x.Value))))
            .ToList()
        ?? [];
}
