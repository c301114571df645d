using Food.Definitions.Models.Stores;
using Food.Gateway.APIClient.Models.Stores;

namespace Food.Gateway.APIClient.Models.Stores;

/// <summary>
/// A service a store offers, with its own optional contact details and schedule.
/// </summary>
public class StoreServiceApiModel
{
    public long StoreServiceOfferedId { get; set; }
    public long StoreId { get; set; }
    public string ValroliaServiceId { get; set; }
    public string? Phone { get; set; }
    public string? Fax { get; set; }
    public StoreScheduleApiModel? Schedule { get; set; }

    /// <summary>
    /// ValroliaServiceId is not passed on; it is used only as the dictionary key by the store model.
    /// </summary>
    public StoreServiceModel ToBusiness() => new(
        StoreServiceOfferedId,
        StoreId,
        Phone,
        Fax,
        Schedule?.ToBusiness()
        );
}
