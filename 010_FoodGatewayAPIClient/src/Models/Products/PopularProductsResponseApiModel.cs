/*
 * Holds the popular-products header and suggestion links. ToBusiness joins each link's original
 * text onto the web views base with Flurl's Url.Combine, and yields an empty list when Suggestions
 * is null.
 */
using Flurl;
using Food.Definitions.Models.Products;

namespace Food.Gateway.APIClient.Models.Products;

public class PopularProductsResponseApiModel
{
    public string? Header { get; set; }

    public Dictionary<string, Uri>? Suggestions { get; set; }

    public List<SearchSuggestionModel> ToBusiness(Uri webViewsBaseUrl) =>
        Suggestions?
            .Select(x => new SearchSuggestionModel(x.Key, new Uri(Url.Combine(webViewsBaseUrl.ToString(), x.Value.OriginalString))))
            .ToList()
        ?? [];
}
