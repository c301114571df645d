/*
 * Suggestion result with a header and a dictionary of string pairs.
 */
namespace Food.Gateway.APIClient.Models.Products;

public class ProductSuggestionResponseApiModel
{
    public string Header { get; set; }
    public Dictionary<string, string> Suggestions { get; set; }
}
