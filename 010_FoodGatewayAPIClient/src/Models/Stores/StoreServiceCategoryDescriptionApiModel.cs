/*
 * Receives a service category description. ToBusiness forwards the ID and the general Description,
 * but not the English or French variants.
 */
using Food.Definitions.Models.Stores;

namespace Food.Gateway.APIClient.Models.Stores;

public class StoreServiceCategoryDescriptionApiModel
{
    public string CategoryId { get; set; }
    public string? Description { get; set; }
    public string? DescriptionEn { get; set; }
    public string? DescriptionFr { get; set; }

    public StoreServiceCategoryDescriptionModel ToBusiness() =>
        new(CategoryId, Description);
}
