/*
 * Holds an icon path and a display name from the API.
 */
namespace Food.Gateway.APIClient.Gateways.Products.Models;

public class ClassificationApiModel
{
    public string IconPath { get; set; }
    public string Name { get; set; }
}
