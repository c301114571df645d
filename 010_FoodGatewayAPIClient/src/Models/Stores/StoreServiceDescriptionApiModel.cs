/*
 * Receives a store service description. ToBusiness forwards the category, the general Description
 * and ValroliaServiceId; the English and French variants are not passed on.
 */
using Food.Definitions.Models.Stores;

namespace Food.Gateway.APIClient.Models.Stores;

public class StoreServiceDescriptionApiModel
{
    public string? CategoryId { get; set; }
    public string? Description { get; set; }
    public string? DescriptionEn { get; set; }
    public string? DescriptionFr { get; set; }
    public string ValroliaServiceId { get; set; }
    
    public StoreServiceDescriptionModel ToBusiness() =>
        new(CategoryId, Description, ValroliaServiceId);
}
