/*
 * Groups an option id and display flag with its selectable option sets.
 */
namespace Food.Gateway.APIClient.Gateways.Products.Models;

public class ProductOptionApiModel
{
    public string Id { get; set; }
    public bool Display { get; set; }
    public ProductOptionSetApiModel[] OptionSet { get; set; }
}
