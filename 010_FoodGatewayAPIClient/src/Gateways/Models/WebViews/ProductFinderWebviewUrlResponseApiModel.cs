namespace Food.Gateway.APIClient.Gateways.Models.WebViews;

/// <summary>
/// Reply holding the address of the product finder web view.
/// </summary>
public class ProductFinderWebviewUrlResponseApiModel
{
    public string WebviewUrl { get; set; }
}
